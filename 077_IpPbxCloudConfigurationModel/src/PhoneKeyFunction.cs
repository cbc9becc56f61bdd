/*
 * Phone key functions, each with an explicit numeric code that is not in declaration order;
 * converting by number relies on these values.
 */
namespace IpPbx.Cloud.Configuration.Model
{
    public enum PhoneKeyFunction
    {
        SelectedDialing = 1,
        BusyLampField = 59,
        Mute = 8,
        Hold = 10,
        Alternate = 11,
        CallTransfer = 13,
        Conference = 22,
        Redial = 3,
        DoNotDisturb = 25,
        RingerOff = 9,
        Headset = 24
    }
}
