/*
 * Selects which part of the phone dialer settings gets saved.
 */
namespace IpPbxOutlookAddin
{
    public enum PhoneDialerSettingsSave
    {
        All = 0,
        ProjectCodes = 1,
        Position = 2
    }
}
