using System;
using System.ComponentModel.DataAnnotations;

namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     Represents the system wide settings. Enum additionals and Cdr Record settings.
    /// </summary>
    public class SystemSettings
    {
        // =====================================================
        // Validate the object against the data annotations
        // =====================================================
        public void Validate()
        {
            var context = new ValidationContext(this);

            // Only the MaxLength rules on the two strings apply. MaxCDRFileSize and the encryption
            // type carry no annotations and are never range-checked here.
            Validator.ValidateObject(this, context, true);
        }

        /// <summary>
        ///     Sets the system wide settings id. (The id is always the same number)
        /// </summary>
        public int Id { get; set; }

        /// <summary>
        /// <see cref="ServerMediaEncryptionType"/>
        /// </summary>
        public ServerMediaEncryptionType MediaEncryptionType { get; set; }

        #region CDR
        /// <summary>
        ///     Sets the directory in which the Call Detail Records (CDRs) are stored
        /// 
        ///     Example:  D:\cdr_log\ \\10.20.30.40\cdr_log\
        /// </summary>
        [MaxLength(512, ErrorMessage = "CDR file folder must be 512 characters or less")]
        public string CDRFileFolder { get; set; }

        /// <summary>
        ///     Sets the maximum (file) size for a CDR file before it is closed and a new one is opened
        /// </summary>
        public int? MaxCDRFileSize { get; set; }

        /// <summary>
        ///     Sets if the Call Detail Records datasource is utilized.
        /// 
        ///     If the string is empty or null, then file storage is used instead of the data store.
        /// </summary>
        [MaxLength(128 , ErrorMessage = "CDR databse connection string must be 128 characters or less")]
        public string CDRDBConn { get; set; }

        /// <summary>
        ///     Examine if the CDRDBCon is empty
        /// </summary>
        public bool IsCDRDBConnEmptyOrNull()
        {
            // Whitespace-only counts as set. A connection string of spaces reports false and would
            // choose the data store over file storage.
            return string.IsNullOrEmpty(this.CDRDBConn);
        }

        /// <summary>
        ///     Examine if the cdr file folder is empty
        /// </summary>
        public bool IsCDRFileFolderEmptyOrNull()
        {
            // Like the connection check, a folder of only spaces is treated as present.
            return string.IsNullOrEmpty(this.CDRFileFolder);
        }

        /// <summary>
        ///  Examine the MaxCDRFileSize is null
        /// </summary>
        public bool IsMaxCDRFileSizeNull()
        {
            // Null means no size was given. Zero still counts as a value.
            return !this.MaxCDRFileSize.HasValue;
        }
	    #endregion

    }
}
