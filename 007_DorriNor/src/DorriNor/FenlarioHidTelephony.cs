/*
 * Sets out the public surface of the DorriNor namespace: a static factory that returns the device
 * and integration service implementations, a set of device-error exception types, and
 * event-argument classes that carry a device, a button input or a state change. Each factory call
 * builds a new object. A caller that needs one shared service must keep the returned instance
 * itself.
 */
using System;
using GNDeviceInterface;
using System.Security.Cryptography;

namespace DorriNor
{
    /// <summary>
    /// This is the only actual entry point in the .NET library.
    /// </summary>
    public static class ServiceFactory
    {
        /// <summary>
        /// Use this method to obtain the device service.
        /// </summary>
        public static IDeviceService CreateDeviceService()
        {
            // Nothing is cached here, so two calls return two independent DeviceManager instances.
            return new DeviceManager();
        }

        /// <summary>
        /// Use this method to obtain the integration service.
        /// </summary>
        public static IIntegrationService CreateIntegrationService()
        {
            // This also builds a new IntegrationClient on every call.
            return new IntegrationClient();

        }
    }

    /// <summary>
    /// Each exception type in this group only passes its message to ApplicationException. Callers
    /// can tell the failures apart only by catching the specific type, since no extra data is
    /// carried.
    /// </summary>
    public class DeviceInvalidException : ApplicationException
    {
        public DeviceInvalidException(string message) : base(message) { }
    }

    public class DeviceBusyException : ApplicationException
    {
        public DeviceBusyException(string message) : base(message) { }
    }

    public class DeviceRemovedException : ApplicationException
    {
        public DeviceRemovedException(string message) : base(message) { }
    }

    public class DeviceAccessDeniedException : ApplicationException
    {
        public DeviceAccessDeniedException(string message) : base(message) { }
    }

    public class DeviceNotLockedException : ApplicationException
    {
        public DeviceNotLockedException(string message) : base(message) { }
    }

    /// <summary>
    /// This type is in the DorriNor namespace, so code that also imports System must qualify it to
    /// avoid confusion with System.TimeoutException.
    /// </summary>
    public class TimeoutException : ApplicationException
    {
        public TimeoutException(string message) : base(message) { }
    }

    public class TransferErrorException : ApplicationException
    {
        public TransferErrorException(string message) : base(message) { }
    }


    public class DeviceAddedEventArgs : EventArgs
    {
        IHidTelephonyDevice device;

        public IHidTelephonyDevice Device
        {
            get { return device; }
            set { device = value; }
        }
    }

    public class DeviceRemovedEventArgs : EventArgs
    {
        IHidTelephonyDevice device;

        public IHidTelephonyDevice Device
        {
            get { return device; }
            set { device = value; }
        }
    }

    public class ButtonInputEventArgs : EventArgs
    {
        ButtonId button;
        /// <summary>
        /// This is nullable, so a button event can carry no value as well as true or false.
        /// </summary>
        bool? value;

        public ButtonId Button
        {
            get { return button; }
            set { button = value; }
        }

        public bool? Value
        {
            get { return this.value; }
            // In a setter the bare name value means the implicit parameter, so the field has to be
            // written as this.value.
            set { this.value = value; }
        }
    }

    public class StateChangeEventArgs : EventArgs
    {
        StateId state;
        bool value;

        public StateId State
        {
            get { return state; }
            set { state = value; }
        }

        public bool Value
        {
            // In a getter there is no implicit value parameter, so the bare name here refers to
            // the field.
            get { return value; }
            set { this.value = value; }
        }
    }

}
