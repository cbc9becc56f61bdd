using System;

namespace wellevex.Client.EventArgClasses
{
    /// <summary>
    /// Reports the outcome of anonymising one e-mail address or phone number, including how many
    /// stored entries were changed.
    /// </summary>
    public class AnonymizedPersonalDataResultEventArgs : EventArgs
    {

        /// <summary>
        /// EMailAddress or PhoneNumber
        /// </summary>
        public string PersonalData;
        /// <summary>
        /// Number of characters which should be hided (left side)
        /// </summary>
        public Int16 CharactersToHide;
        /// <summary>
        /// Amount of affected entries
        /// </summary>
        public Int32 NumberOfEntriesAffected;
    }

    /// <summary>
    /// This result type does not derive from EventArgs, unlike the anonymisation result above.
    /// </summary>
    public class DeletedPersonalDataResultEventArgs
    {

        /// <summary>
        /// EMailAddress or PhoneNumber
        /// </summary>
        public string PersonalData;
        /// <summary>
        /// Amount of affected entries
        /// </summary>
        public Int32 NumberOfEntriesAffected;
    }
}
