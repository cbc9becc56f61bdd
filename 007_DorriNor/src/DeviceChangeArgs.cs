/*
 * Carries a ControlId and a tri-state flag (null, true or false) in an EventArgs; Device and
 * Connected return what SetDevice and SetConnected stored.
 */
using System;
using Microsoft.Win32.SafeHandles;

internal sealed class DeviceChangeArgs : EventArgs
{
	private ControlId _eventType;
	private Nullable<bool> _ledOn;

	#region Constructors
	public DeviceChangeArgs()
	{
	}
	#endregion Constructors

	#region Methods
	public ControlId Device()
	{
		return _eventType;
	}

	public void SetDevice(ControlId value)
	{
		_eventType = value;
	}

	public Nullable<bool> Connected()
	{
		return _ledOn;
	}

	public void SetConnected(Nullable<bool> value)
	{
		_ledOn = value;
	}
	#endregion Methods
}
