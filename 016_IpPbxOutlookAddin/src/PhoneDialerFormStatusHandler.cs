namespace IpPbxOutlookAddin
{
    using System;

    public class StatusChangedEventArgs : EventArgs
    {
        public StatusChangedEventArgs(PhoneDialerFormStatus status, PhoneDialerFormStatus oldStatus)
        {
            Status = status;
            OldStatus = oldStatus;
        }

        public PhoneDialerFormStatus Status { get; }
        public PhoneDialerFormStatus OldStatus { get; }
    }

    /// <summary>The dialer's contact status; every assignment is reported, also one to the same status.</summary>
    public class PhoneDialerFormStatusHandler
    {
        private PhoneDialerFormStatus status = PhoneDialerFormStatus.Unresolved;

        public event EventHandler<StatusChangedEventArgs> StatusChanged;

        public PhoneDialerFormStatus Status
        {
            get { return status; }
            set
            {
                var old = status;
                status = value;
                StatusChanged?.Invoke(this, new StatusChangedEventArgs(value, old));
            }
        }
    }
}
