// Stands in for the PBX client line manager (COM) and the PBX: a user's configuration on the PBX.
namespace IpPbx.CLMgrLib
{
    using System;

    public interface IClientConfig
    {
        string DefaultConversationRecordingPath { get; }
    }

    /// <summary>
    /// The PBX's record of a user, shared by all line managers signed on as that user. Presence changes are posted
    /// to each of them as user-data-changed. It lives where the PBX runs.
    /// </summary>
    public class ClientConfig : MarshalByRefObject, IClientConfig
    {
        private readonly Pbx pbx;

        internal ClientConfig(Pbx pbx, int userId, string name, string number)
        {
            this.pbx = pbx;
            this.userId = userId;
            Name = name;
            Number = number;
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        public int userId { get; private set; }
        public string Name { get; private set; }
        internal string Number { get; private set; }

        private int away, doNotDisturb;
        private DateTime presenceExpiry;

        /// <summary>Do-not-disturb as last set, until the time given with it.</summary>
        public int DoNotDisturb { get { return DateTime.Now < presenceExpiry ? doNotDisturb : 0; } }
        public int Away { get { return DateTime.Now < presenceExpiry ? away : 0; } }
        public string AwayText { get; set; } = string.Empty;

        public int FwdOnBusy { get; set; }
        public int FwdOnNoAnswer { get; set; }
        public int DefaultFwd { get; set; }
        public int SuppressOwnNumber { get; set; }

        public string DefaultConversationRecordingPath
        {
            get { return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Recordings"); }
        }

        internal System.Collections.Generic.IEnumerable<LineManager> Managers()
        {
            return pbx.ManagersOf(this);
        }

        /// <summary>Sets away and do-not-disturb (nonzero = on) until the given time.</summary>
        public void SetRichPresenceStatus(int away, int doNotDisturb, DateTime expiry)
        {
            Pbx.Run(() =>
            {
                this.away = away;
                this.doNotDisturb = doNotDisturb;
                presenceExpiry = expiry;
                foreach (var m in Managers()) m.Notify(Msg.UserDataChanged, 0);
            });
        }
    }
}
