/*
 * Validates a deployment pin by Base58-decoding it and checking that its last byte is the CRC-8 of
 * the bytes before it.
 */
using System.ComponentModel.DataAnnotations;
using IpPbx.Cloud.Configuration.Model.DataAnnotations.Encoding;

namespace IpPbx.Cloud.Configuration.Model.DataAnnotations
{
    public class DeploymentPinAttribute : ValidationAttribute
    {
        public DeploymentPinAttribute() { }

        public DeploymentPinAttribute(string errorMessage) : base(errorMessage) { }

        public override bool IsValid(object value)
        {
            var text = value as string;

            if (text == null)
            {
                // The as-cast also makes non-string values null, so they pass here as well.
                return true; // Optionals are allowed or RequiredAttribute should be set as well.
            }

            try
            {
                return Base58.CeckCrc8(text);
            }
            catch
            {
                // A character outside the Base58 alphabet makes decoding throw a FormatException,
                // which is reported as invalid.
                return false;
            }
        }
    }
}
