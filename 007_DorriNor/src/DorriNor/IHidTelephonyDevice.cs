namespace DorriNor
{
    using System;

    /// <summary>
    /// One attached headset seen through its telephony HID interface; disposable like the service
    /// that yields it.
    /// </summary>
    public interface IHidTelephonyDevice : IDisposable
    {
        /// <summary>Occurs when the device is removed.</summary>
        event EventHandler DeviceRemoved;

        /// <summary>Occurs when a button is pressed.</summary>
        event EventHandler<ButtonInputEventArgs> ButtonInput;

        /// <summary>Occurs when the state of the device is changed.</summary>
        event EventHandler<StateChangeEventArgs> StateChanged;

        /// <summary>Gets the product id of the device.</summary>
        int ProductId { get; }

        /// <summary>Gets the product name of the device.</summary>
        string Name { get; }

        /// <summary>
        /// Gets the audio device name of the device, if available. It is used only for Binding.
        /// </summary>
        string AudioDeviceName { get; }

        /// <summary>Gets the firmware version of the device.</summary>
        Version FirmwareVersion { get; }

        /// <summary>Gets the physical usb device path.</summary>
        string UsbDevicePath { get; }

        /// <summary>
        /// Gets the alternative device instance Id that is used by windows and can also be looked up in HKLM.
        /// For Bluetooth devices the Usb.DevicePath.InstanceId is not unique for each device, but the device instance Id is unique.
        /// </summary>
        string DeviceInstanceId { get; }

        /// <summary>Gets the serial number of the device.</summary>
        string SerialNumber { get; }

        /// <summary>
        /// Gets a value, indicating whether the device has a proprietary Hid interface for telephony
        /// as well as a HeadsetButtons interface.
        /// </summary>
        bool HasProprietaryHidTelephonyInterface { get; }

        /// <summary>Gets a value, indicating whether the device is Lync/Skype compliant.</summary>
        bool IsLyncCompliant { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports in-band ringer using proprietary interface.
        /// </summary>
        bool IsInBandRingerSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports out-band ringer using telephony interface.
        /// </summary>
        bool IsOutBandRingerSupported { get; }

        /// <summary>Gets or sets in-band ringer (default is false).</summary>
        bool UseInBandRinger { get; set; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the hook state output event.
        /// </summary>
        bool IsHookStateSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the microphone mute input event.
        /// </summary>
        bool IsMicrophoneMuteSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the call on hold input event.
        /// </summary>
        bool IsCallOnHoldSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the caller id output event.
        /// </summary>
        bool IsCallerIdSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the line busy output event.
        /// </summary>
        bool IsLineBusySupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the out of range output event.
        /// </summary>
        bool IsOutOfRangeSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the busylight output event
        /// </summary>
        bool IsSetBusylightSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the message waiting output event
        /// </summary>
        bool IsMessageWaitingSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the Quick Disconnect (QD) connection state input event
        /// </summary>
        bool IsQDConnectionStateSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the Jack connection state input event
        /// </summary>
        bool IsJackConnectionStateSupported { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the audio link output event
        /// </summary>
        bool IsAudioLinkSupported { get; }

        /// <summary>Gets a value, indicating whether the device has audio link open.</summary>
        bool IsAudioLinkOpen { get; }

        /// <summary>
        /// Gets a value, indicating whether the device supports the communication link output event
        /// </summary>
        bool IsCommunicationLinkSupported { get; }

        /// <summary>
        /// Gets a value, indicating if the device has communication link open.
        /// </summary>
        bool IsCommunicationLinkOpen { get; }

        /// <summary>
        /// Gets a value, indicating whether the microphone is muted or not.
        /// </summary>
        bool IsMicrophoneMuted { get; }

        /// <summary>
        /// Gets a value, indicating whether the device is ringing.
        /// </summary>
        bool IsRinging { get; }

        /// <summary>
        /// Gets a value, indicating whether the device is off hook.
        /// </summary>
        bool IsOffHook { get; }

        /// <summary>
        /// Gets a value, indicating whether the device is on hold.
        /// </summary>
        bool IsOnHold { get; }
        
        /// <summary>
        /// Gets a value, indicating whether the device has line busy.
        /// </summary>
        bool IsLineBusy { get; }

        /// <summary>
        /// Gets a value, indicating whether the device is out of range.
        /// </summary>
        bool IsOutOfRange { get; }

        /// <summary>
        /// Gets a value, indicating whether the busylight is on.
        /// </summary>
        bool IsBusylightOn { get; }

        /// <summary>
        /// Gets a value, indicating whether the headset is in charge cradle.
        /// </summary>
        bool IsHeadsetDocked { get; }

        /// <summary>
        /// Gets a value, indicating whether the headset is connected to corded base.
        /// </summary>
        bool IsHeadsetQDConnected { get; }

        /// <summary>
        /// Gets a value, indicating whether the headset has the audio cable connected.
        /// </summary>
        bool IsHeadsetJackConnected { get; }

        /// <summary>Gets a value, indicating whether the device is locked.</summary>
        bool IsLocked { get; }

        /// <summary>Locks the device from outside access.</summary>
        /// <returns>true if lock is successful.</returns>
        bool Lock();

        /// <summary>Releases the device lock.</summary>
        void Unlock();

        /// <summary>Sets the hook state.</summary>
        /// <param name="offHook">true to place an off-hook alert.</param>
        void SetHookState(bool offHook);

        /// <summary>Sets the level of quality for audio link.</summary>
        /// <param name="linkOpen">true to open an audio link.</param>
        void SetAudioLinkState(bool linkOpen);

        /// <summary>
        /// Sets the level of quality for end-to-end communication link.
        /// </summary>
        /// <param name="linkOpen">true to open a communication link.</param>
        void SetCommunicationLinkState(bool linkOpen);

        /// <summary>Sets the microphone mute.</summary>
        /// <param name="muted">true to request the microphone mute state to be muted.</param>
        void SetMicrophoneMuted(bool muted);

        /// <summary>Rings the device.</summary>
        /// <param name="ringing">true to ring.</param>
        void SetRinger(bool ringing);

        /// <summary>Sets the ringer and the caller id.</summary>
        /// <param name="callerId">The caller id information.</param>
        /// <param name="ringing">true to ring.</param>
        void SetRinger(bool ringing, string callerId);

        /// <summary>Sets up a noRingTone behavior for the headset.</summary>
        /// <param name="ringing">true sets up a noRingTone behavior.</param>
        /// <param name="noRingTone">if set to <c>true</c> [no ring tone].</param>
        void SetRinger(bool ringing, bool noRingTone);

        /// <summary>Sets a caller id.</summary>
        /// <param name="callerId">The caller id.</param>
        void SetCallerId(string callerId);

        /// <summary>Sets the call on hold state.</summary>
        /// <param name="onHold">true to request the on hold state to be on hold.</param>
        void SetCallOnHold(bool onHold);

        /// <summary>Sets the message waiting state.</summary>
        void SetMessageWaiting(bool msgWaiting);

        /// <summary>Sets the busy light state.</summary>
        /// <param name="on">if set to <c>true</c> [on].</param>
        void SetBusylightState(bool on);

        /// <summary>Request a phone number.</summary>
        /// <param name="id">Id of the phone number.</param>
        /// <returns>Value of the requested phone number.</returns>
        string GetPhoneNumber(PhoneNumberId id);

        /// <summary>
        /// This method is only relevant for devices supporting a proprietary SDK interface as well, e.g. use the engineering pack for developing software with such a proprietary SDK.
        /// Select the HID interface for device. Please note that device must be enabled for cloud release to use the HID interface. Enabling the cloud engineering pack will enable the devices that have been tested to support HID.
        /// </summary>
        void SelectProprietaryHidTelephonyInterface();
    }
}
