using System;
using System.ComponentModel.DataAnnotations;


namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     Contains members for setting global user and table restrictions to limit the hardware resources.
    /// </summary>
    public class SystemHostingLimits
    {
        /// <summary>
        ///     Sets the SystemHostingLimits Id. (The Id is always the same value)
        /// </summary>
        public int Id { get; set; }

        /// <summary>
        ///     Sets the soft limit for only amount of possible subscribers (This limit can be overwritten in the tenant by a hard limit).
        /// </summary>
        [Range(0, 100000, ErrorMessage = "Enter a value between 0 and 10000")]
        public int UserSoftLimitPerInstance { get; set; }

        /// <summary>
        ///     Sets the hard limit for only amount of possible subscribers. (This limit can not be changes in the tenant.)
        /// </summary>
        [Range(0, 100000, ErrorMessage = "Enter a value between 0 and 10000")]
        public int UserHardLimitPerInstance { get; set; }

        /// <summary>
        ///     Sets the start time of tenant sync, maintenance, within the day. 
        /// 
        ///     Format:  HHMM 
        ///  00-07 (hours - on clock.  00 hours are near midnight.)
        ///     MM 00-59.
        ///     Default 2245 
        /// </summary>
        [Range(0, 2359, ErrorMessage = "Enter a value between 0 and 2359")]
        public int TenantMaintenanceStart { get; set; }

        /// <summary>
        ///     Sets the stop time of tenant sync,maintenance, within the day. 
        /// 
        ///     Format:  HHMM 
        ///     HH 00-07 (hours - on clock.  00 hours are near midnight.)
        ///     MM 00-59.
        ///     Default 2315  
        /// </summary>
        [Range(0, 2359, ErrorMessage = "Enter a value between 0 and 2359")]
        public int TenantMaintenanceStop { get; set; }


        //db component
        public byte[] Timestamp { get; set; }

        /// <summary>
        /// A null address passes both attributes, so the operations email is optional.
        /// </summary>
        [MaxLength(256)]
        [EmailAddress]
        public string EMailAddressOperations { get; set; }

        // =====================================================
        // Validate the object against the data annotations
        // =====================================================
        public void Validate()
        {
            var context = new ValidationContext(this);

            // The annotation ranges are checked first. The ordering checks below only run once
            // each value is inside its own range.
            Validator.ValidateObject(this, context, true);
            
            // Equal start and stop values pass. A stop earlier than the start fails, so the window
            // cannot wrap past midnight. For example, start 100 with stop 130 passes, and the
            // reverse fails.
            if (TenantMaintenanceStop < TenantMaintenanceStart)
            {
                throw new ValidationException("TenantMaintenanceStop should be equal or greater than TenantMaintenanceStart");
            }

            // The soft limit may equal the hard limit but never exceed it. Soft 500 with hard 500
            // passes; soft 501 with hard 500 throws.
            if (UserSoftLimitPerInstance > UserHardLimitPerInstance)
            {
                throw new ValidationException("UserSoftLimitPerInstance should be equal or less than UserHardLimitPerInstance");
            }
        }
    }
}
