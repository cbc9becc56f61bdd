namespace IpPbxOutlookAddin
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Linq;
    using System.Windows.Forms;
    using Microsoft.Win32;
    using SWConfigDataSharedLib.Tracing;

    /// <summary>An audio output device: its name and its identifier.</summary>
    public class AudioDevice
    {
        public AudioDevice(string friendlyName, string guid)
        {
            FriendlyName = friendlyName;
            Guid = guid;
        }

        public string FriendlyName { get; }
        public string Guid { get; }
    }

    /// <summary>
    /// What all voicemail players share: the output devices (WinMM), the chosen one and the volume, kept in the user's registry
    /// (HKCU\Software\IpPbx\Client\Plugin\Outlook\VoicemailPlayer). A change is sent to every registered player window as the
    /// message AudioPlayerNotificationProp (WParam an AudioMessage, LParam its value).
    /// </summary>
    public sealed class CommonPlayerController
    {
        public const string KeyPath = @"Software\IpPbx\Client\Plugin\Outlook\VoicemailPlayer";

        private static readonly STraceInfo Log = new STraceInfo(new TraceSwitch("TraceLevel", "TraceLevel", "2"), typeof(CommonPlayerController), false);
        private static uint? notification;

        private readonly HashSet<IntPtr> targets = new HashSet<IntPtr>();
        private int audioDeviceIndex;
        private uint volume = 100;

        public static CommonPlayerController CurrentInstance { get; } = new CommonPlayerController();

        /// <summary>The window message of the players (registered once; in the application range where Windows can't register it).</summary>
        public static uint AudioPlayerNotificationProp
        {
            get
            {
                if (notification == null)
                {
                    try
                    {
                        notification = NativeMethods.RegisterWindowMessage("IpPbxOutlookAddin.AudioPlayerNotification");
                    }
                    catch (Exception e) when (e is DllNotFoundException || e is EntryPointNotFoundException)
                    {
                        notification = 0x8000 + 0x100;
                    }
                }
                return notification.Value;
            }
        }

        public List<AudioDevice> OutputDeviceList { get; private set; } = new List<AudioDevice>();

        public int AudioDeviceIndex
        {
            get { return audioDeviceIndex; }
            set
            {
                audioDeviceIndex = value;
                Post(AudioMessage.DeviceSelectionChanged, value);
            }
        }

        /// <summary>Volume in percent (0 to 100).</summary>
        public uint Volume
        {
            get { return volume; }
            set
            {
                volume = Math.Min(value, 100);
                Post(AudioMessage.VolumeChanged, (int)volume);
            }
        }

        /// <summary>Reads the output devices and the saved device and volume; without devices the players are disabled.</summary>
        public void InitializeAudioDeviceConfiguration()
        {
            var devices = new List<AudioDevice>();
            try
            {
                for (int i = 0; i < NAudio.Wave.WaveInterop.waveOutGetNumDevs(); i++)
                {
                    NAudio.Wave.WaveOutCapabilities caps;
                    NAudio.MmException.Try(NAudio.Wave.WaveInterop.waveOutGetDevCaps((IntPtr)i, out caps, System.Runtime.InteropServices.Marshal.SizeOf(typeof(NAudio.Wave.WaveOutCapabilities))), "waveOutGetDevCaps");
                    devices.Add(new AudioDevice(caps.ProductName, caps.ProductGuid.ToString()));
                }
            }
            catch (Exception e) when (e is DllNotFoundException || e is EntryPointNotFoundException || e is NAudio.MmException)
            {
                Log.TraceException(e);
            }
            OutputDeviceList = devices;

            using (var key = Registry.CurrentUser.OpenSubKey(KeyPath))
            {
                var saved = key?.GetValue("Device") as string;
                audioDeviceIndex = Math.Max(0, devices.FindIndex(d => d.Guid == saved));
                if (key?.GetValue("Volume") != null) volume = Math.Min(Convert.ToUInt32(key.GetValue("Volume")), 100);
            }
            if (devices.Count == 0) Post(AudioMessage.DisableVoicemailPlayer, 0);
        }

        public void SaveDeviceVolumesToRegistry()
        {
            using (var key = Registry.CurrentUser.CreateSubKey(KeyPath))
            {
                key.SetValue("Volume", (int)volume, RegistryValueKind.DWord);
                if (audioDeviceIndex >= 0 && audioDeviceIndex < OutputDeviceList.Count) key.SetValue("Device", OutputDeviceList[audioDeviceIndex].Guid);
            }
        }

        public void RegisterMessageTarget(IntPtr handle)
        {
            lock (targets) targets.Add(handle);
        }

        public void DeregisterMessageTarget(IntPtr handle)
        {
            lock (targets) targets.Remove(handle);
        }

        /// <summary>Posts the message to each registered window, on its own thread.</summary>
        private void Post(AudioMessage message, int value)
        {
            IntPtr[] all;
            lock (targets) all = targets.ToArray();
            foreach (var handle in all)
            {
                var control = Control.FromHandle(handle);
                if (control == null || control.IsDisposed) continue;
                var h = handle;
                control.BeginInvoke((Action)(() =>
                {
                    var m = Message.Create(h, (int)AudioPlayerNotificationProp, (IntPtr)(int)message, (IntPtr)value);
                    control.WindowTarget.OnMessage(ref m);
                }));
            }
        }
    }
}
