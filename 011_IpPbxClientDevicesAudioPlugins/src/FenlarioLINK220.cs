/*
 * Named audio device for the Fenlario LINK 220/230, known by its capture and render GUIDs and a
 * constant system name.
 */
using System;
using System.Runtime.InteropServices;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements a the Fenlario LINK 220/230
	/// </summary>
	[
		ComVisible(true),
		Guid("8F4EE3E8-8114-49f4-8FA9-584EE04815F9"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
    public class FenlarioLINK220 : NamedAudioDevice
    {
        /// <summary>
        /// Also serves as the key for this device's entry in the default settings file.
        /// </summary>
        public const string DefaultDeviceName = "Fenlario LINK 220";

		public FenlarioLINK220(Guid captureDevID, Guid renderDevID) :
			base(captureDevID, renderDevID)
		{
		}

        protected override string SystemDeviceName => DefaultDeviceName;
    }
}
