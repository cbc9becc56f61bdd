/*
 * Accepts a string only if it equals, case-sensitively under an invariant-culture comparison, the
 * Id of a time zone installed on the running host, so the same value can pass on one machine and
 * fail on another.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Linq;

namespace IpPbx.Cloud.Configuration.Model.DataAnnotations
{
    public class TimeZoneIdAttribute : ValidationAttribute
    {
        public override bool IsValid(object value)
        {
            var timezone = value as string;

            if (string.IsNullOrEmpty(timezone))
            {
                // ErrorMessage is set on the attribute instance before returning, so the message
                // shown depends on which check failed last.
                this.ErrorMessage = "The time zone id is not set or invalid";
                return false;
            }
            var allTimeZones = TimeZoneInfo.GetSystemTimeZones().Select(tz => tz.Id);
            if (!allTimeZones.Any(tz => 0 == string.Compare(tz, timezone, System.StringComparison.InvariantCulture)))
            {
                // Braces in the input are doubled so that later formatting of ErrorMessage keeps
                // them as literal text.
                this.ErrorMessage = string.Format("{0} is not a valid timezone", timezone.Replace("{", "{{").Replace("}", "}}"));
                return false;
            }
            return true;
        }
    }
}
