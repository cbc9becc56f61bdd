/*
 * Accepts a value only if it is a string naming a culture that CultureInfo can resolve; null and
 * non-string values fail.
 */
using System.ComponentModel.DataAnnotations;
using System.Globalization;
using System.Security.Cryptography;

namespace IpPbx.Cloud.Configuration.Model.DataAnnotations
{
    public class CultureAttribute : ValidationAttribute
    {
        public CultureAttribute()
        {
        }

        public override bool IsValid(object value)
        {
            var code = value as string;

            if (code == null)
            {
                return false;
            }

            try
            {
                // An unknown name makes GetCultureInfo throw, and the catch below turns that into
                // false.
                var cultureInfo = CultureInfo.GetCultureInfo(code);

                return (cultureInfo != null);
            }
            catch
            {
                return false;
            }
        }
    }
}
