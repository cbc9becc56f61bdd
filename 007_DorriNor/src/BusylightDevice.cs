/*
 * Probes, at construction, whether the device answers the busylight state query, and sets
 * isAvailable from the result. If the base class has already marked the device available, state 1
 * is kept. Otherwise, when ErrorCode() holds, state 1 is queried first and then state 4, unless
 * code 15 or code 11 settles the outcome earlier.
 */
using Microsoft.Win32.SafeHandles;


internal sealed partial class BusylightDevice : DeviceSession
{
    private const GN_USB_RetCode FeatureUnsupportedCode = (GN_USB_RetCode)15;
    private const GN_USB_RetCode FeatureAvailableCode = (GN_USB_RetCode)11;

    private byte lightState;
    public BusylightDevice(string devicePath, string name)
        : base(devicePath, name)
    {
        if (isAvailable)
        {
            lightState = 1;
        }
        else if (ErrorCode() && !isAvailable)
        {
            lightState = 1;
            bool isOn;
            var retCode = deviceInterface.GN_USB_GetBusylightState(deviceInfo.DeviceID, lightState, out isOn);
            // A code-15 reply to the first query ends probing, so state 4 is never tried and
            // isAvailable stays false.
            if (retCode != FeatureUnsupportedCode)
            {
                if (retCode == FeatureAvailableCode)
                {
                    isAvailable = true;
                }
                if (!isAvailable)
                {
                    // lightState keeps the last probed value, so it stays 4 even when this second
                    // query also returns code 15.
                    lightState = 4;
                    retCode = deviceInterface.GN_USB_GetBusylightState(deviceInfo.DeviceID, lightState, out isOn);
                    if (retCode != FeatureUnsupportedCode)
                    {
                        isAvailable = true;
                    }
                }
            }
        }
    }
}
