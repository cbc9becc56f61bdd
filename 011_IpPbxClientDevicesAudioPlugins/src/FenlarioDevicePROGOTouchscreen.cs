/*
 * Touchscreen variant of FenlarioDevicePROGO that always uses the device ringer and does not start
 * ringing while the device is off hook.
 */
using System;
using System.Runtime.InteropServices;

using DorriNor;
using IpPbx.Client.AudioDevices.SDK;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	[
	ComVisible(true),
	Guid("F8AAA57A-52B7-4022-B9C4-9298C725DBFF"),
	ClassInterface(ClassInterfaceType.None),
	ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]	
	public class FenlarioDevicePROGOTouchscreen : FenlarioDevicePROGO
	{
		public FenlarioDevicePROGOTouchscreen(IHidTelephonyDevice device)
			: base(device)
		{
		}

        #region AudioDevice Implementation
        public override void SetRinger(bool ringing, bool isRingingDevice)
        {
            // Only starting a ring is skipped while off hook; a request to stop ringing always
            // reaches the base.
            if (ringing && FenlarioDevice.IsOffHook)
            {
                return;
            }

            base.SetRinger(ringing, isRingingDevice);
        }
        #endregion

        protected override bool UseDeviceRinger(bool isConfiguredRingingDevice)
		{
			return true;
		}
    }
}
