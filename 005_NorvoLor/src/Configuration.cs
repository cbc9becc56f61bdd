/*
 * Holds the settings ConfigMgr writes to JSON; an empty DeviceId makes the session generate and
 * save a new one.
 */
namespace NorvoLor
{
    public class Configuration
    {
        public Configuration()
        {
            this.DeviceId = string.Empty;
            this.LoginUrl = "login.example";
            this.MeetingUrl = "https://meeting.example/";
            this.InfoShortcutUrl = "https://info.example/meeting";
        }
        
        public string DeviceId { get; set; }
        public string LoginUrl { get; set; }
        public string MeetingUrl { get; set; }
        public string InfoShortcutUrl { get; set; }
    }
}
