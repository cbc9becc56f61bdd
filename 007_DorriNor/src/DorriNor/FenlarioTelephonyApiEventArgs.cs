/*
 * Defines fixed numeric identifiers used by the telephony interfaces: device states, buttons, the
 * phone numbers requested through IHidTelephonyDevice.GetPhoneNumber, and the client readiness set
 * through IIntegrationService.ClientState.
 */
namespace DorriNor
{
    #region Using Directives


    #endregion

    #region Enums

    public enum StateId
    {
        LineBusy = 0,
        AudioLink = 1,
        CommunicationLink = 2,
        OutOfRange = 3,
        IdleBusy = 4,
        HeadsetDocked = 5,
        HeadsetQDConnected = 6,
        HeadsetJackConnected = 7,
    }

    public enum ButtonId
    {
        HookSwitch = 0,
        MicMute = 1,
        Redial = 2,
        RejectCall = 3,
        Flash = 4,
        DialEmergencyNumber = 5,
        SpeakerPhone = 6,
        VoiceMail = 7,
        PhoneKey0 = 8,
        PhoneKey1 = 9,
        PhoneKey2 = 10,
        PhoneKey3 = 11,
        PhoneKey4 = 12,
        PhoneKey5 = 13,
        PhoneKey6 = 14,
        PhoneKey7 = 15,
        PhoneKey8 = 16,
        PhoneKey9 = 17,
        PhoneKeyStar = 18,
        PhoneKeyPound = 19,
        PhoneKeyClear = 20,
        SpeedDial = 21,
        /// <summary>
        /// Custom buttons jump to 101, leaving 22 through 100 without a name, and casting any value
        /// in that gap still yields a ButtonId rather than an error.
        /// </summary>
        CustomButton1 = 101,
        CustomButton2 = 102,
        CustomButton3 = 103
    }

    public enum PhoneNumberId
    {
        EmergencyNumber = 0,
        VoiceMailNumber = 1,
        SpeedDialNumber = 2,
    }

    public enum ClientStateId
    {
        NotReadyForTelephony = 0,
        ReadyForTelephony = 1
    }
    #endregion
}
