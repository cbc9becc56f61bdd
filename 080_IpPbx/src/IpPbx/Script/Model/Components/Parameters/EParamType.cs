/*
 * Lists the kinds of value a script parameter can hold, from plain bool, integer and string to
 * phone numbers, DTMF input, sound file names, email addresses, objects and variables.
 */
namespace IpPbx.Script.Model.Components.Parameters
{
    public enum EParamType
    {
        /// <summary>
        /// Zero is the default, so an unset field of this type reads as eUnknown.
        /// </summary>
        eUnknown = 0,
        eBool = 1,
        eInteger = 2,
        eString = 3,
        eUserName = 4,
        eText = 5,
        ePhoneNumber = 6,
        ePhoneNumbers = 7,
        eDialString = 8,
        eTime = 9,
        eDate = 10,
        eDateTime = 11,
        eDtmfChar = 12,
        eDtmfString = 13,
        eEnumType = 14,
        eDTMFValue = 15,
        eAnnouncementSoundFileName = 16,
        eAlertSoundFileName = 17,
        eHoldMusicSoundFileName = 18,
        eEmailAddress = 19,
        eEmailAddresses = 20,
        eTempFileName = 21,
        eObject = 22,
        eVariable = 23
    }
}
