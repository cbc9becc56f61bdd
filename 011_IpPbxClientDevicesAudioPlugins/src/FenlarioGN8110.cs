/*
 * Named audio device for the GN 8110, known by its capture and render GUIDs and a constant system
 * name.
 */
using System;
using System.Runtime.InteropServices;

namespace IpPbx.Client.Devices.Audio.Plugins
{
	/// <summary>
	/// Implements the Fenlario GN8110 with named channels
	/// </summary>
	[
		ComVisible(true),
		Guid("D432EBC8-F1D1-4c28-A0DE-7EA744B27CD7"),
		ClassInterface(ClassInterfaceType.None),
		ComSourceInterfaces(typeof(_IAudioDeviceEvents))
	]
	public class FenlarioGN8110 : NamedAudioDevice
	{

        /// <summary>
        /// Also serves as the key for this device's entry in the default settings file.
        /// </summary>
        public const string DefaultDeviceName = "GN 8110 USB";

		public FenlarioGN8110(Guid captureDevID, Guid renderDevID) 
			:base(captureDevID, renderDevID)
		{
		}

        protected override string SystemDeviceName => DefaultDeviceName;
    }
}
