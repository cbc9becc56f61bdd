/*
 * Manages one session with a HID telephony headset: it opens the device matching a serial string,
 * records what the device supports, and turns host requests into USB usage writes. The constructor
 * scans for the device, reads firmware, audio name and call-state flags through the vendor
 * protocol when that protocol is available, and probes usages to set capability flags. Every
 * public setter later checks those flags before writing. A named semaphore built by IsAttached and
 * freed by Release gives one holder exclusive use, and most setters refuse to run without it.
 * Device callbacks attach the device, clear it on removal, and turn button and report input into
 * state updates and events.
 */
using System;
using System.IO;
using System.Diagnostics;
using System.Threading;

internal partial class DeviceSession : IHidTelephonyHost, IDisposable
{
	/// <summary>
	/// RetCodeOk is the success code for most library calls, but GN_USB_GetButtonFeature,
	/// GN_USB_SetButtonOutput and GN_USB_SetButtonFeature are checked against RetCodeUsbOk instead.
	/// Keep that pairing when adding calls.
	/// </summary>
	private const GN_USB_RetCode RetCodeOk = (GN_USB_RetCode)0;
	private const GN_USB_RetCode RetCodeNotAvailable = (GN_USB_RetCode)4;
	private const GN_USB_RetCode RetCodeUsbOk = (GN_USB_RetCode)8;
	private const GN_USB_RetCode RetCodeSecurity = (GN_USB_RetCode)9;
	private const GN_USB_RetCode RetCodeNotSupported = (GN_USB_RetCode)15;

	/// <summary>
	/// The two vendor pages replace LedPage and TelephonyPage as the vendorId and productId pages
	/// when the vendor protocol is in use. ButtonPage and ConsumerPage only appear when decoding
	/// input.
	/// </summary>
	private const ushort VendorOutputPage = 0xFF40;
	private const ushort VendorInputPage = 0xFF30;
	private const ushort VendorKeypadPage = 0xFF60;
	private const ushort LedPage = 0x08;
	private const ushort ButtonPage = 0x09;
	private const ushort TelephonyPage = 0x0B;
	private const ushort ConsumerPage = 0x0C;

	// constructor
	internal DeviceSession(string s, string recKey)
	{
		
		// Both locks are created before the device interface exists, because its callbacks lock
		// syncRoot (attach and remove) or pendingLock (button and report input). The constructor's
		// whole body then runs under syncRoot.
		syncRoot = new object();		
		pendingLock = new object();

		lock ( syncRoot )
		{
			// Stays 1 unless the security challenge below sets it to 8. The final value is what
			// SendCommand receives at the end of the constructor.
			byte usageState = 1;
			signalEvent = new AutoResetEvent(false);

			// set members
			SetManufacturer(s);
			SetProductName(recKey);
			SetEnabled(true);
			isLoggingEnabled = true;

			// create the device interface with timeouts of 1500 ms and 8000 ms
			deviceInterface = new GNDeviceInterface(false,
				new GN_USB_DeviceAttachedDel(SetDeviceInfo),		// AddDevice
				new GN_USB_DeviceRemovedDel(HandleDeviceRemoved),		// RemoveDevice
                new GN_USB_InputButtonDataDel(HandleButtonInput),		// button data
                new GN_USB_InputValueDataDel(SendDataWord),			// value data
                new GN_USB_InputValueArrDataDel(SendDataBlock),		// value array data
                new GN_USB_ProtocolInputDataDel(HandleReportData),		// report data
				1500, 8000);

			// If no device matches s, construction stops here. Every capability flag keeps its
			// default and portName stays unset.
			if (deviceInterface.GN_USB_ScanForDevice(s) != RetCodeOk) return;

			// If we are here we have opened a device with the desired serial number
			SetErrorCode((int)deviceInfo.ProductID);
			SetSerialNumber(deviceInfo.DeviceName);
			SetDeviceKey(deviceInfo.DeviceName);
			SetFirmwareVersion(deviceInfo.SerialNumber); 
			// The high byte becomes the major part and the low byte the minor part, e.g. 0x0213
			// gives version 2.19. The firmware string read below can replace it.
			SetProtocolVersion(new Version(deviceInfo.VersionNumber >> 8, deviceInfo.VersionNumber & 0xff));
			// try to test if the vendor protocol is supported
			deviceInterface.GN_USB_IsGnProtocolSupported(deviceInfo.DeviceID, out useLegacyProtocol);
			GN_USB_RetCode rc;
			if (useLegacyProtocol)
			{
				// The loop runs at most twice. A first RetCodeSecurity sends the challenge and
				// retries. A second one drops to plain HID. RetCodeOk ends the loop, and any other
				// code throws.
				bool lGetFirmVersion = false;
				string lFirmVersionString;

				// first try reading the firmware version directly without challenge
				do
				{
					rc = deviceInterface.GN_USB_GetFirmwareVersion(deviceInfo.DeviceID, out lFirmVersionString);
					switch (rc)
					{
						case RetCodeOk:
							// successfully retrieved firmware version, no need to challenge device
							lGetFirmVersion = false;
							try
							{
								// A string that Version cannot parse is ignored, so the version
								// from VersionNumber stays in place.
								SetProtocolVersion(new Version(lFirmVersionString));
							}
							catch { }	// ignore if we could not convert it (incorrect format)
							break;

						case RetCodeSecurity:
							// We need to challenge the device
							if (lGetFirmVersion)
							{
								// Challenge failed. Proceed only as plain HID device
								useLegacyProtocol = false;
								lGetFirmVersion = false;
							}
							else
							{
								// challenge device to authenticate us
								usageState = 8;
								// After this call, lGetFirmVersion is true, so the firmware read
								// is retried once. usageState keeps the value 8 for the later
								// SendCommand.
								deviceInterface.GN_USB_SetToDeviceAddress(deviceInfo.DeviceID, usageState);
								lGetFirmVersion = true;
							}
							break;

						default:
							// Any other return code, like device not connected, just throw an exception
							throw new AccessDeniedFault(ResourceStrings.GetString(-1914572769));
					}
				}
				while (lGetFirmVersion) ;

				if (useLegacyProtocol)
				{
					// read device name from audio interface
					string name;
					// RetCodeOk replaces the device key with the audio name, and
					// RetCodeNotAvailable throws. Any other code keeps DeviceName as the key.
					rc = deviceInterface.GN_USB_GetAudioDeviceName(deviceInfo.DeviceID, out name);
					switch (rc)
					{
						case RetCodeOk:
							SetDeviceKey(name);
							break;

						case RetCodeNotAvailable:
							throw new TimeoutFault(ResourceStrings.GetString(-1914572289));
					}

					// test for support of telephony usage page
					canWrite = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, VendorOutputPage, 0xFFFB, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
					uint callStateFlags = 0;
					// The bits map as 0x01 isLocked, 0x02 isInterrupted, 0x04 isBusy and 0x20
					// isReady, e.g. flags 0x23 set locked, interrupted and ready but not busy.
					// Return codes other than the two handled leave the four fields unchanged.
					rc = deviceInterface.GN_USB_GetCallStateFlags(deviceInfo.DeviceID, out callStateFlags);
					switch (rc)
					{
						case RetCodeOk:
							isInterrupted = !((callStateFlags & 0x02) == 0);
							isReady = !((callStateFlags & 0x20) == 0);
							isLocked = !((callStateFlags & 0x01) == 0);
							isBusy = !((callStateFlags & 0x04) == 0);
							break;

						case RetCodeNotAvailable:
							//this should never fail, so throw exception if it does
							throw new TimeoutFault(ResourceStrings.GetString(-1914572322));
					}
					// set a default caller id for testing purposes
					if (deviceInterface.GN_USB_SetCallerId(deviceInfo.DeviceID, ResourceStrings.GetString(-1914572354)) == RetCodeOk)
						isTracking = true;

					// test if a busylight is supported
					if (deviceInterface.GN_USB_GetBusylightState(deviceInfo.DeviceID, out isUpdating) == RetCodeOk)
						isAvailable = true;
				}
			}

			// set default usage page depending on whether or not the device supports the vendor protocol
			vendorId = useLegacyProtocol ? VendorOutputPage : LedPage;
			// The vendorId just chosen and this productId are the pages that the capability probes
			// and most setters use, so a device without the vendor protocol is addressed through
			// pages 0x08 and 0x0B.
			productId = useLegacyProtocol ? VendorInputPage : TelephonyPage;

			// test for certain supported features
			isVerified = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, vendorId, 23, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
			canRead = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, vendorId, 42, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
			hasTimeout = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, vendorId, 33, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
			hasError = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, vendorId, 9, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
			isSupported = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, vendorId, 32, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
			isFirmwareUpdated = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, vendorId, 25, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
			isAuthorized = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, vendorId, 24, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
			isPending = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, productId, 158, GN_USB_ReportType.USB_ReportTypeOutput) == RetCodeOk;
			isRecovering = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, productId, 151, GN_USB_ReportType.USB_ReportTypeInput) == RetCodeOk;
			isDetached = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, productId, 0xFFFC, GN_USB_ReportType.USB_ReportTypeInput) == RetCodeOk;
			isOnline = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, VendorKeypadPage, 0x01, GN_USB_ReportType.USB_ReportTypeFeature) == RetCodeOk;
			isInitialized = deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, VendorKeypadPage, 0x02, GN_USB_ReportType.USB_ReportTypeFeature) == RetCodeOk;
			// The two keypad feature usages are read once. A true value both updates state and
			// enables input reports for that usage, and a read failure is only traced.
			if (isOnline)
			{
				bool b = false;
				rc = deviceInterface.GN_USB_GetButtonFeature(deviceInfo.DeviceID, VendorKeypadPage, 0x01, out b);
				// GN_USB_GetButtonFeature reports success as RetCodeUsbOk, not RetCodeOk.
				if (rc == RetCodeUsbOk)
				{
					SetReconnecting(b);
					if (b)
					{
						deviceInterface.GN_USB_InitializeInputButtonOnUsage(deviceInfo.DeviceID, VendorKeypadPage, 0x01);
					}
				}
				else
				{
					Trace.WriteLine(ResourceStrings.GetString(-1914572362));
				}

			}

			if (isInitialized)
			{
				bool b = false;
				rc = deviceInterface.GN_USB_GetButtonFeature(deviceInfo.DeviceID, VendorKeypadPage, 0x02, out b);
				if (rc == RetCodeUsbOk)
				{
					SetDeviceChanging(b);
					if (b)
					{
						deviceInterface.GN_USB_InitializeInputButtonOnUsage(deviceInfo.DeviceID, VendorKeypadPage, 0x02);
					}
				}
				else
				{
					Trace.WriteLine(ResourceStrings.GetString(-1914572474));
				}
			}

			// test if by some wild chance the device has a hook switch absolute value
			if (isVerified)
			{
				// lUsageInfo is passed as out, so the callee supplies the whole struct. The fields
				// set here are what the call is given to look up.
				GN_USB_UsageInfo lUsageInfo = new GN_USB_UsageInfo();
				lUsageInfo.DeviceID = deviceInfo.DeviceID;
				lUsageInfo.UsagePage = productId;
				lUsageInfo.Usage = 0x20;
				lUsageInfo.ReportType = GN_USB_ReportType.USB_ReportTypeInput;
				if (deviceInterface.GN_USB_GetUsageInfo(out lUsageInfo) == RetCodeOk)
				{
					isSecureMode = lUsageInfo.IsAbsolute;
				}
				else
				{
					// If the usage query fails, isSecureMode defaults to true, which makes the
					// next check depend only on isInterrupted.
					isSecureMode = true;
				}

				// Input on usage 0x20 is enabled only when both the usage-info result and the
				// call-state bit 0x02 allow it.
				if (isSecureMode && isInterrupted)
				{
					deviceInterface.GN_USB_InitializeInputButtonOnUsage(deviceInfo.DeviceID, productId, 0x20);
				}
			}

			// isRetryEnabled comes from usage 0x2F's IsAbsolute and is passed to
			// RaiseEnabledChanged on usage 47 input. A failed query leaves it unchanged.
			if ((hasError == true) || (hasTimeout == true))
			{
				GN_USB_UsageInfo lUsageInfo = new GN_USB_UsageInfo();
				lUsageInfo.DeviceID = deviceInfo.DeviceID;
				lUsageInfo.UsagePage = productId;
				lUsageInfo.Usage = 0x2F;
				lUsageInfo.ReportType = GN_USB_ReportType.USB_ReportTypeInput;
				if (deviceInterface.GN_USB_GetUsageInfo(out lUsageInfo) == RetCodeOk)
				{
					isRetryEnabled = lUsageInfo.IsAbsolute;
				}
			}

			// configure switch usages
			if (canWrite == true && isReady == true)
            {
                // Each input setup here needs the matching capability flag from the probes and the
                // matching call-state bit from the vendor path. Without the vendor protocol those
                // bits stay unset and no input is set up here.
                deviceInterface.GN_USB_InitializeInputButtonOnUsage(deviceInfo.DeviceID, VendorInputPage, 0xFFFB);
			}
			if (isRecovering && isBusy)
			{
                deviceInterface.GN_USB_InitializeInputButtonOnUsage(deviceInfo.DeviceID, productId, 151);
			}
			if (canRead && isLocked)
			{
                deviceInterface.GN_USB_InitializeInputButtonOnUsage(deviceInfo.DeviceID, productId, 42);
			}
			
			// portName names the semaphore in IsAttached, so it is built from s with characters
			// invalid in file names replaced, e.g. "AB/12" becomes "AB_12", and then prefixed.
			portName = s;
			foreach(char c in Path.GetInvalidFileNameChars() )
            {
                portName = portName.Replace(c, '_');
            }

			portName = ResourceStrings.GetString(-1914572524) + portName;

			// Sends usageState, which is 1, or 8 after a successful challenge. A failed challenge
			// has already cleared useLegacyProtocol, so nothing is sent then.
			if (useLegacyProtocol)
                SendCommand(usageState);

		} // lock style
	} // constructor

	/// <summary>
	/// Returns whether this session holds the named semaphore, taking it if possible. Sessions
	/// built from the same serial string share the name, so only one of them holds it at a time.
	/// </summary>
	public bool IsAttached()
	{
		if (accessSemaphore == null)
		{
			try
			{
				bool createdNew;
				// The initial count and maximum are both 1, so the semaphore works as a mutex. Any
				// failure here is traced and leaves accessSemaphore null, so the method returns
				// false.
				accessSemaphore = new Semaphore(1, 1, portName, out createdNew);
				if (!createdNew)
				{
					accessSemaphore.Close();
					accessSemaphore = Semaphore.OpenExisting(portName);
				}
			}
			catch (Exception e)
			{
				Trace.WriteLine(ResourceStrings.GetString(-1914572088) + e.Message);
				accessSemaphore = null;
			}
		}
		if (accessSemaphore != null)
		{
			// Once held, later calls return true without waiting again, so the single count is
			// never taken twice by this session.
			if (!isSemaphoreHeld)
            {
                // we havent got the lock already
				try
				{
					// Waits at most 10 ms, so a busy semaphore gives false almost at once instead
					// of blocking the caller.
					isSemaphoreHeld = accessSemaphore.WaitOne(10);
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914572131), ErrorCode(), isSemaphoreHeld ? ResourceStrings.GetString(-1914572212) : ResourceStrings.GetString(-1914572167)));
				}
				catch (Exception e)
				{
					Trace.WriteLine(ResourceStrings.GetString(-1914572195) + e.Message);
					isSemaphoreHeld = false;
				}

			}
		}

		// This is false when no semaphore could be created or opened, or when the wait timed out
		// or threw.
		return isSemaphoreHeld;
	}

	/// <summary>
	/// Frees the semaphore count only if this session holds it. The handle stays open so IsAttached
	/// can take it again later.
	/// </summary>
	public void Release()
	{
		if (accessSemaphore != null)
		{
			if (isSemaphoreHeld)
			{
				try
				{
					accessSemaphore.Release();
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914572279), ErrorCode()));
				}
				catch (Exception e)
				{
					Trace.WriteLine(ResourceStrings.GetString(-1914571803) + e.Message);
				}
				// Cleared even when Release threw, so the session never believes it still holds
				// the count.
				isSemaphoreHeld = false; // was released
			}
		}
	}
	/// <summary>
	/// Writes usage 23 on the vendorId page when isVerified is set, and otherwise does nothing. The
	/// semaphore must be held, and a removed device raises RemovedFault.
	/// </summary>
	public virtual void WriteSetHook(bool val)
	{
		if (!isSemaphoreHeld)
			throw new NotLockedFault(ResourceStrings.GetString(-1914571857));

		GN_USB_RetCode rc;

		var lck = new object();
		bool lockTaken=false;
		try
		{
			// lck is reassigned to syncRoot inside the call, so the finally exits the same
			// monitor. lockTaken ensures Exit only runs if Enter succeeded.
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			// deviceInfo is null after HandleDeviceRemoved, so every setter uses this check to
			// detect a device that has been unplugged.
			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			if (isVerified == true)
			{
				Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571849),ErrorCode(),val));
				// A result other than RetCodeUsbOk is traced and turned into an exception by
				// ThrowForReturnCode. isInterrupted only changes on success.
				rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 23, val, true);
				if (rc != RetCodeUsbOk)
				{
				    Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571884),ErrorCode(),val));
				    ThrowForReturnCode(rc);
				}
				else
				{
					isInterrupted = val;
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// Writes only when val differs from isEnabled. Usage 33 is preferred when hasTimeout is set,
	/// usage 9 is the fallback, and with neither the call does nothing.
	/// </summary>
	public virtual void SetLedEnabled(bool val)
	{
		if (!isSemaphoreHeld)
			throw new NotLockedFault(ResourceStrings.GetString(-1914571857));

		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			// Skipping a write when the value is unchanged relies on isEnabled matching the
			// device, which holds because it is updated only after a successful write.
			if (isEnabled != val)
			{
				if (hasTimeout == true)
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571957), ErrorCode(), val));
					GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 33, val, true);
					if (rc != RetCodeUsbOk)
					{
						Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571999), ErrorCode(), val));
						ThrowForReturnCode(rc);
					}
					else
					{
						isEnabled = val;
					}
				}
				else if (hasError == true)
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914572015), ErrorCode(), val));
					GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 9, val, true);
					if (rc != RetCodeUsbOk)
					{
						Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571534), ErrorCode(), val));
						ThrowForReturnCode(rc);
					}
					else
					{
						isEnabled = val;
					}
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// Turns two indicator usages on or off: usage 24 on the vendorId page (isAuthorized) and usage
	/// 158 on the productId page (isPending). Turning on writes only one of them, while turning off
	/// clears each one present.
	/// </summary>
	public virtual void SetLight(bool val, bool forceRinger)
	{
		if (!isSemaphoreHeld)
			throw new NotLockedFault(ResourceStrings.GetString(-1914571857));

		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null)
				throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			// isReadOnly records the request before any write, so it keeps val even if the write
			// below throws.
			isReadOnly = val;

			if (val == true)
			{
				// forceRinger or a true FirmwareVersion() makes usage 24 the first choice and
				// usage 158 the fallback. Otherwise the order is reversed. With both flags false
				// nothing is written.
				if (forceRinger || FirmwareVersion())
				{
					if (isAuthorized == true)
					{
						Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571719),ErrorCode()));
						GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 24, true, true);
						if (rc != RetCodeUsbOk) 
						{
							Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571751),ErrorCode()));
							ThrowForReturnCode(rc);
						}
					}
					else if (isPending == true)
					{
						Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571277),ErrorCode()));
						GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, productId, 158, true, true);
						if (rc != RetCodeUsbOk) 
						{
							Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571311),ErrorCode()));
	                        ThrowForReturnCode(rc);
						}
					}
				}
				else if (isPending == true)
				{
					// This branch runs when neither forceRinger nor FirmwareVersion() is true, so
					// usage 158 is preferred here.
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571277),ErrorCode()));
					GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, productId, 158, true, true);
					if (rc != RetCodeUsbOk) 
					{
						Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571311),ErrorCode()));
                        ThrowForReturnCode(rc);
					}
				}
				else if (isAuthorized == true)
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571719),ErrorCode()));
					GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 24, true, true);
					if (rc != RetCodeUsbOk) 
					{
						Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571751),ErrorCode()));
                        ThrowForReturnCode(rc);
					}
				}
			}
			else
			{
				// Turning off does not choose between the two usages. Each usage the device
				// supports is cleared, and a failure on the first throws before the second runs.
				if (isAuthorized == true)
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571603),ErrorCode()));
					GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 24, false, true);
					if (rc != RetCodeUsbOk) 
					{
						Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571636),ErrorCode()));
                        ThrowForReturnCode(rc);
					}
				}
				if (isPending == true)
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571675),ErrorCode()));
					GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, productId, 158, false, true);
					if (rc != RetCodeUsbOk) 
					{
						Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571710),ErrorCode()));
                        ThrowForReturnCode(rc);
					}
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// isScanning is stored before the write, so it changes even when isSupported is false or the
	/// write fails. Usage 32 is written only when isSupported is set.
	/// </summary>
	public virtual void SetKeyLock(bool val)
	{
		if (!isSemaphoreHeld)
			throw new NotLockedFault(ResourceStrings.GetString(-1914571857));

		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			isScanning = val;
			if (isSupported == true)
			{
				Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571383), ErrorCode(), val));
				GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 32, val, true);
				if (rc != RetCodeUsbOk) 
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571414),ErrorCode(),val));
                    ThrowForReturnCode(rc);
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// Writes usage 25 when isFirmwareUpdated is set. Unlike most setters here, it does not check
	/// isSemaphoreHeld.
	/// </summary>
	public virtual void SetMutedState(bool val)
	{
		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			if (isFirmwareUpdated == true)
			{
				Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571451), ErrorCode(), val));
				GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 25, val, true);
				if (rc != RetCodeUsbOk) 
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571464),ErrorCode(),val));
					ThrowForReturnCode(rc);
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// Sends val through GN_USB_SetCallerId, whose success is RetCodeOk. A null or empty val, or
	/// isTracking being false, makes the call a no-op.
	/// </summary>
	public virtual void SendText(string val)
	{
		if (!isSemaphoreHeld)
			throw new NotLockedFault(ResourceStrings.GetString(-1914571857));

		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			// isTracking is true only if the constructor's default caller-id write succeeded.
			if (isTracking == true && !string.IsNullOrEmpty(val))
			{
				Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571035), ErrorCode(), val));
				GN_USB_RetCode rc = deviceInterface.GN_USB_SetCallerId(deviceInfo.DeviceID, val);
				if (rc != RetCodeOk) 
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571067),ErrorCode(),val));
					ThrowForReturnCode(rc);
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// Forwards val to GN_USB_SetBusylightState only when the constructor's busylight read
	/// succeeded (isAvailable). Success here is RetCodeOk.
	/// </summary>
	public virtual void SetRingingState(bool val)
	{
		if (!isSemaphoreHeld)
			throw new NotLockedFault(ResourceStrings.GetString(-1914571857));

		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			if (isAvailable == true)
			{
				Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571073), ErrorCode(), val));
				GN_USB_RetCode rc = deviceInterface.GN_USB_SetBusylightState(deviceInfo.DeviceID, val);
				if (rc != RetCodeOk) 
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571111),ErrorCode(),val));
					ThrowForReturnCode(rc);
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// Writes usage 42 on the vendorId page when canRead is set. It does not check isSemaphoreHeld.
	/// </summary>
	public virtual void SetMicMute(bool val)
	{
		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			if (canRead == true)
			{
				Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571187), ErrorCode(), val));
				GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, vendorId, 42, val, true);
				if (rc != RetCodeUsbOk) 
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571221),ErrorCode(),val));
					ThrowForReturnCode(rc);
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// Writes usage 0xFFFB on VendorOutputPage, the same usage the constructor probed for canWrite.
	/// It does not check isSemaphoreHeld.
	/// </summary>
	public virtual void SetRingerEnabled(bool val)
	{
		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			if (canWrite == true)
			{
				Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914571261), ErrorCode(), val));
				GN_USB_RetCode rc = deviceInterface.GN_USB_SetButtonOutput(deviceInfo.DeviceID, VendorOutputPage, 0xFFFB, val, true);
				if (rc != RetCodeUsbOk) 
				{
					Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914570759),ErrorCode(),val));
					ThrowForReturnCode(rc);
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	/// <summary>
	/// Vendor-only setup: it sets the preferred softphone value to 7 when the device reports
	/// something else, then enables feature 0xFFFF if present. Write failures are traced, not
	/// thrown.
	/// </summary>
	public void InitDevice()
	{
		// Returns before the semaphore check, so for a plain HID device this succeeds even when
		// the caller holds no lock.
		if (!useLegacyProtocol)
			return; // device does not support the vendor protocol - do not try to set vendor page usages
		
		if (!isSemaphoreHeld)
			throw new NotLockedFault(ResourceStrings.GetString(-1914571857));

		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot,ref lockTaken);

			if (deviceInfo == null) throw new RemovedFault(ResourceStrings.GetString(-1914572058));

			// try to set up the preferred softphone code
			GN_USB_RetCode rc;
			byte softPhone;
			rc = deviceInterface.GN_USB_GetPreferredSoftphone(deviceInfo.DeviceID, out softPhone);
			// A failed read skips the softphone step entirely. A value already equal to 7 also
			// skips it.
			if (rc == RetCodeOk && softPhone != 7)
			{
				// either unset - or not as we like it
				bool writeIt = false;
				bool confMode = false;
				// On RetCodeOk, writeIt holds the permission the device reported and confMode is
				// set. RetCodeSecurity and RetCodeNotSupported force writeIt true without
				// confMode. Any other code keeps writeIt as the call left it.
				rc = deviceInterface.GN_USB_GetConfigModePermission(deviceInfo.DeviceID, out writeIt);
				switch (rc)
				{
					case RetCodeOk:
						confMode = true;
						break;
						
					case RetCodeSecurity:
					case RetCodeNotSupported:
						// HID configuration not supported in current device
						writeIt = true;
						Trace.WriteLine(ResourceStrings.GetString(-1914570839)+rc);
						break;

					default:
						// request denied
						Trace.WriteLine(ResourceStrings.GetString(-1914570839)+rc);
						break;
				}
				if (writeIt == true)
				{
					// check for write ok
					rc = deviceInterface.GN_USB_SetPreferredSoftphone(deviceInfo.DeviceID, 7);
					if (rc != RetCodeOk)
                    {
                        Trace.WriteLine(ResourceStrings.GetString(-1914570898));
                    }
	
					// GN_USB_EndConfigMode is called only when the permission query returned
					// RetCodeOk, and it runs even if the softphone write failed.
					if (confMode)
					{
						rc = deviceInterface.GN_USB_EndConfigMode(deviceInfo.DeviceID);
						if (rc != RetCodeOk)

						{
							Trace.WriteLine(ResourceStrings.GetString(-1914570917) + rc);
						}
					}
				}
				else
				{
					Trace.WriteLine(ResourceStrings.GetString(-1914570997));
				}
			}

			// Probes and sets the feature on VendorInputPage independently of the softphone step,
			// and a failure is only traced.
			if (deviceInterface.GN_USB_CheckValidUsage(deviceInfo.DeviceID, VendorInputPage, 0xFFFF, GN_USB_ReportType.USB_ReportTypeFeature) == RetCodeOk)
			{
				Trace.WriteLine(ResourceStrings.GetString(-1914570498));
				rc = deviceInterface.GN_USB_SetButtonFeature(deviceInfo.DeviceID, VendorInputPage, 0xFFFF, true);
				if (rc != RetCodeUsbOk) 
				{
					Trace.WriteLine(ResourceStrings.GetString(-1914570564));
				}
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
	}

	// "Interface" implemented events
    private void SetDeviceInfo(GN_USB_DeviceInfo dinfo)
    {
		// Attach callback. It keeps the first device reported and ignores later attaches while
		// deviceInfo is set.
		Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914570640), dinfo.DeviceName, dinfo.DeviceID, dinfo.MainUsagePage));
		var lck = new object();
		bool lockTaken = false;
		try
		{
			Monitor.Enter(lck = syncRoot, ref lockTaken);
			if (deviceInfo == null)
			{
				deviceInfo = dinfo;
				// Sets signalEvent only when a device is actually adopted, not for ignored
				// attaches.
				signalEvent.Set();
			}
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}
    }

    /// <summary>
    /// Remove callback. It acts only when devID matches the session's device, and a stateChanged
    /// event is raised only in that case.
    /// </summary>
    private void HandleDeviceRemoved(ushort devID)
    {
		Trace.WriteLine(ResourceStrings.GetString(-1914570697) + devID);
		bool wasKilled=false;
		var lck = new object();
		bool lockTaken = false;
		try
		{
            Monitor.Enter(lck = syncRoot, ref lockTaken);
            if (deviceInfo == null) return;
            if (deviceInfo.DeviceID == devID)
            {
                wasKilled = true;
				try
				{
					// If this session holds the semaphore, the count is released before the handle
					// is closed, so another session waiting on the same name can take it.
					if (accessSemaphore != null)
					{
						if (isSemaphoreHeld)
						{
							accessSemaphore.Release();
							isSemaphoreHeld = false;
						}
						accessSemaphore.Close();
                        accessSemaphore.Dispose();
                        accessSemaphore = null;
					}

					// A null deviceInfo makes every setter throw RemovedFault and makes
					// HandleButtonInput ignore input.
					deviceInfo = null;
				}
				catch (Exception)
				{
                }
            }
		}
		finally
		{
			if (lockTaken) Monitor.Exit(lck);
		}

		// The event is raised after syncRoot has been exited, so handlers don't run while holding
		// it.
		if (wasKilled && stateChanged != null) stateChanged(this, new EventArgs());
    }
    /// <summary>
    /// Input callback. It maps a usage page and usage pair to a state update or a ControlId event,
    /// e.g. page 0x0B with usage 181 raises Key5. Pairs not listed are ignored.
    /// </summary>
    private void HandleButtonInput(ushort devID, UInt16 usage_page, UInt16 usage, bool state)
    {
		Trace.WriteLine(String.Format(ResourceStrings.GetString(-1914570723), ErrorCode(), usage_page, usage, state));
		// Input that arrives after removal or before attach is dropped, because deviceInfo is null
		// then.
		if (deviceInfo==null)
			return;


		bool lockTaken = false;

        try {
			// Input is serialized on pendingLock, not syncRoot, so handling a button does not wait
			// for a setter that is talking to the device.
			Monitor.Enter(pendingLock,ref lockTaken);

            try
            {
                // TelephonyPage and VendorInputPage share one usage table, so the same usage
                // number means the same control on either page.
                switch (usage_page)
                {
                    case TelephonyPage:
                    case VendorInputPage:
                        switch (usage)
                        {
                            default:
                                break;

                            case 32:
                                // Usages 32 and 36 from another device are skipped only while
                                // isLoggingEnabled is true, and the constructor sets it true.
                                // Usages 42 and 151 always require the session's own device. The
                                // remaining usages are accepted from any devID.
                                if (!(isLoggingEnabled && devID != deviceInfo.DeviceID))
                                {
                                    UpdateInterrupted(state, isSecureMode);
                                }
                                break;

                            case 33:
                                RaiseDeviceState(ControlId.Flash, state);
                                break;

                            case 36:
                                if (!(isLoggingEnabled && devID != deviceInfo.DeviceID))
                                {
                                    RaiseDeviceState(ControlId.Redial, state);
                                }
                                break;

                            case 42:
                                if (devID == deviceInfo.DeviceID)
                                    SetLocked(state);
                                break;

                            case 43:
                                RaiseDeviceState(ControlId.SpeakerPhone, state);
                                break;

                            case 47:
                                RaiseEnabledChanged(state, isRetryEnabled);
                                break;

                            case 80:
                                RaiseDeviceState(ControlId.SpeedDial, state);
                                break;

                            case 112:
                                RaiseDeviceState(ControlId.VoiceMail, state);
                                break;

                            case 151:
                                if (devID == deviceInfo.DeviceID)
                                    SetBusy(state);
                                break;

                            case 176:
                                RaiseDeviceState(ControlId.Key0, state);
                                break;

                            case 177:
                                RaiseDeviceState(ControlId.Key1, state);
                                break;

                            case 178:
                                RaiseDeviceState(ControlId.Key2, state);
                                break;

                            case 179:
                                RaiseDeviceState(ControlId.Key3, state);
                                break;

                            case 180:
                                RaiseDeviceState(ControlId.Key4, state);
                                break;

                            case 181:
                                RaiseDeviceState(ControlId.Key5, state);
                                break;

                            case 182:
                                RaiseDeviceState(ControlId.Key6, state);
                                break;

                            case 183:
                                RaiseDeviceState(ControlId.Key7, state);
                                break;

                            case 184:
                                RaiseDeviceState(ControlId.Key8, state);
                                break;

                            case 185:
                                RaiseDeviceState(ControlId.Key9, state);
                                break;

                            case 186:
                                RaiseDeviceState(ControlId.KeyStar, state);
                                break;

                            case 187:
                                RaiseDeviceState(ControlId.KeyPound, state);
                                break;

                            case 0xFFFB:
                                UpdateRingerState(state);
                                break;

                            case 0xFFFC:
                                UpdateDetached(state);
                                break;

                            case 0xFFFD:
                                RaiseDeviceState(ControlId.VendorKey, state);
                                break;
                        }
                        break;

                    case ConsumerPage:
                        if (usage == 263)
                        {
                            RaiseDeviceState(ControlId.ConsumerKey, state);
                        }
                        break;

                    case VendorKeypadPage:
                        switch (usage)
                        {
                            case 1:
                                UpdateReconnecting(state);
                                break;

                            case 2:
                                UpdateDeviceChanging(state);
                                break;
                        }
                        break;

                    case ButtonPage:
                        switch (usage)
                        {
                            case 1:
                                RaiseDeviceState(ControlId.Button1, state);
                                break;

                            case 2:
                                RaiseDeviceState(ControlId.Button2, state);
                                break;

                            case 3:
                                RaiseDeviceState(ControlId.Button3, state);
                                break;

                            case 7:
                                RaiseDeviceState(ControlId.Button7, state);
                                break;
                        }
                        break;
                }
            }
            catch(System.Exception e)
            {
                // Exceptions from state updates and event handlers are caught and traced here, so
                // none of them leave this callback.
                System.Diagnostics.Trace.WriteLine(ResourceStrings.GetString(-1914570306) + e.Message);
            }
        }
        finally
        {
            if (lockTaken) Monitor.Exit(pendingLock);
        }
    }

    /// <summary>
    /// Decodes two fixed raw report shapes and ignores everything else. Bytes 0 to 2 are never
    /// examined. A null data array throws inside the try and is only traced.
    /// </summary>
    private void HandleReportData(ushort devID, byte[] data)
    {
        bool lockTaken = false;
        try
        {
            Monitor.Enter(pendingLock, ref lockTaken);

            try
            {
                // An 8-byte report with bytes 3, 4, 6 and 7 equal to 8, 13, 1 and 10 carries the
                // indicator in byte 5: 1 means true, 2 means false, and other values are ignored.
                if (data.Length == 8 && data[3] == 8 && data[4] == 13 && data[6] == 1 && data[7] == 10)
                {
                    if (data[5] == 1)
                    {
                        UpdateHookIndicator(true);
                    }
                    else if (data[5] == 2)
                    {
                        UpdateHookIndicator(false);
                    }
                    return;
                }

                // A 7-byte report with bytes 3 to 5 equal to 7, 18 and 8 drives SetUpdating: byte
                // 6 being nonzero means true, e.g. 0x01 gives true and 0x00 gives false.
                if (data.Length == 7 && data[3] == 7 && data[4] == 18 && data[5] == 8)
                {
                    byte activeIndicator = data[6];
                    SetUpdating(activeIndicator != 0x00);
                }
            }
            catch (Exception e)
            {
                Trace.WriteLine(ResourceStrings.GetString(-1914570390) + e.Message);
            }
        }
        finally
        {
            if (lockTaken) Monitor.Exit(pendingLock);
        }
    }
}
