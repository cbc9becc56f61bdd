/*
 * A validation exception that also records the name of the property whose value failed.
 */
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Script.Model.DataAnnotations
{
    public class ParamValidationException : ValidationException
    {
        public string PropertyName { get; set; }

        public ParamValidationException(string message, string propertyName) : base(message)
        {
            this.PropertyName = propertyName;
        }
    }
}
