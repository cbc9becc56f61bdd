/*
 * Connects one client at a time to a DeviceSettings session and forwards client state and device
 * names to it. ConnectClient checks its arguments, creates the session if there is none, registers
 * the client id, and on success sets up the session and creates a per-client registry subkey under
 * the current user. While connected, each setter passes values on and swallows every exception,
 * and reads return false on failure. DisconnectClient runs only for the connected id: it deletes
 * that subkey, resets the flags and tears the session down.
 */
using System;
using DorriNor;
using Microsoft.Win32;

internal sealed partial class IntegrationClient : IIntegrationService
{
    private Guid clientId;
    /// <summary>
    /// Every setter and IsInFocus check this flag first. It is false before ConnectClient succeeds
    /// and again after DisconnectClient.
    /// </summary>
    private Boolean isClientConnected;
    private Boolean isInFocus;
    /// <summary>
    /// These three flags make each device-name setter's enabling call run once per connection.
    /// DisconnectClient clears them, so the next connection runs each enabling call again.
    /// </summary>
    private Boolean wasAudioInputDeviceNameSet;
    private Boolean wasAudioOutputDeviceNameSet;
    private Boolean wasCallControlDeviceNameSet;
    /// <summary>
    /// Created lazily by ConnectClient and set back to null by DisconnectClient. If TryRegister
    /// fails, the object is kept and reused by the next ConnectClient.
    /// </summary>
    private DeviceSettings integrationService;
    private EventHandler focusChangedEvent;

    internal IntegrationClient()
    {
        this.clientId = Guid.Empty;
    }

    public event EventHandler FocusChanged
    {
        add
        {
            focusChangedEvent += value;
        }
        remove
        {
            focusChangedEvent -= value;
        }
    }

    public ClientStateId ClientState
    {
        set
        {
            if (isClientConnected)
            {
                try
                {
                    // ReadyForTelephony maps to true and every other state maps to false. The
                    // property has no getter, and while disconnected a write does nothing.
                    integrationService.SetAutoRefresh(value == ClientStateId.ReadyForTelephony);
                }
                catch (Exception)
                {
                }
            }
        }
    }

    public String AudioInputDeviceName
    {
        set
        {
            if (isClientConnected)
            {
                try
                {
                    // Example: assigning "A" and then "B" after connecting calls
                    // SetPlaySound(true) and SetTitle("A"), then only SetTitle("B"). The flag is
                    // set before SetTitle, so if SetTitle throws the enabling call still isn't
                    // repeated.
                    if (!wasAudioInputDeviceNameSet)
                    {
                        integrationService.SetPlaySound(true);
                        wasAudioInputDeviceNameSet = true;
                    }
                    integrationService.SetTitle(value);
                }
                catch (Exception)
                {
                }
            }
        }
    }

    public String AudioOutputDeviceName
    {
        set
        {
            if (isClientConnected)
            {
                try
                {
                    // Same pattern as the input name: the first assignment after connecting runs
                    // SetLogEnabled(true) once, and every assignment passes the name to
                    // SetDescription.
                    if (!wasAudioOutputDeviceNameSet)
                    {
                        integrationService.SetLogEnabled(true);
                        wasAudioOutputDeviceNameSet = true;
                    }
                    integrationService.SetDescription(value);
                }
                catch (Exception)
                {
                }
            }
        }
    }

    public String CallControlDeviceName
    {
        set
        {
            if (isClientConnected)
            {
                try
                {
                    // Same pattern again: SetUseProxy(true) runs once per connection before the
                    // first name, and each name goes to SetHost.
                    if (!wasCallControlDeviceNameSet)
                    {
                        integrationService.SetUseProxy(true);
                        wasCallControlDeviceNameSet = true;
                    }
                    integrationService.SetHost(value);
                }
                catch (Exception)
                {
                }
            }
        }
    }

    public Boolean IsInFocus
    {
        get
        {
            if (isClientConnected)
            {
                try
                {
                    // Asks the session each time rather than using the isInFocus field. It gives
                    // false while disconnected or when the call throws.
                    return integrationService.GetShowIcon();
                }
                catch (Exception)
                {
                }
            }

            return false;
        }
    }

    public Boolean ConnectClient(Guid clientId, String title, Version majorVersion)
    {
        // The checks run in order: id, then title, then version, then the connected state. This
        // means bad arguments are reported even when a client is already connected.
        if (clientId.Equals(Guid.Empty))
        {
            throw new ArgumentException("The client ID shall not be an array of zero elements.", "clientId");
        }

        if (String.IsNullOrEmpty(title))
        {
            throw new ArgumentException("The title shall not be null or empty string.", "title");
        }

        if (majorVersion == null)
        {
            throw new ArgumentNullException("title", "The major version shall not be null.");
        }

        if (this.isClientConnected)
        {
            throw new InvalidOperationException("The integration service client is already connected.");
        }

        if (this.integrationService == null)
        {
            // A failure to create the session is reported as a false return rather than an
            // exception.
            try
            {
                this.integrationService = new DeviceSettings();
            }
            catch (Exception)
            {
                this.integrationService = null;
                return false;
            }
        }

        // The calls after a successful TryRegister are not wrapped in try blocks, so their
        // exceptions reach the caller while isClientConnected is already true.
        this.isClientConnected = this.integrationService.TryRegister(clientId);
        if (this.isClientConnected)
        {
            this.integrationService.Subscribe(new EventHandler(OnNativeFocusChangedEvent));
            this.clientId = clientId;
            this.integrationService.SetName(title);
            this.integrationService.SetVersion(majorVersion);
            this.integrationService.SetEnabled(true);
            this.isInFocus = this.integrationService.GetShowIcon();
            // Creates or opens a subkey under HKEY_CURRENT_USER whose name is a resource format
            // filled with the client id. The using block closes the handle at once, so only the
            // key's existence remains, and DisconnectClient deletes the same name.
            using (Registry.CurrentUser.CreateSubKey(String.Format(ResourceStrings.GetString(-1914572736), clientId.ToString(ResourceStrings.GetString(-1914572793)))))
            {
            }
        }

        return this.isClientConnected;
    }

    public void DisconnectClient(Guid clientId)
    {
        // Any id other than the connected one is ignored. After a disconnect the stored id is
        // Guid.Empty, so calling again with the old id returns here.
        if (clientId != this.clientId)
        {
            return;
        }

        try
        {
            // DeleteSubKey throws when the key is missing, and that exception is swallowed, so the
            // reset below always runs.
            Registry.CurrentUser.DeleteSubKey(String.Format(ResourceStrings.GetString(-1914572736), this.clientId.ToString(ResourceStrings.GetString(-1914572793))));
        }
        catch (Exception)
        {
        }

        this.isClientConnected = false;
        this.clientId = Guid.Empty;
        this.wasAudioInputDeviceNameSet = false;
        this.wasAudioOutputDeviceNameSet = false;
        this.wasCallControlDeviceNameSet = false;

        // Teardown runs in order: disable, unsubscribe, release, dispose. If one step throws, the
        // remaining steps are skipped, but finally still drops the reference, so the next
        // ConnectClient builds a new session.
        if (this.integrationService != null)
        {
            try
            {
                this.integrationService.SetEnabled(false);
                this.integrationService.Unsubscribe(new EventHandler(OnNativeFocusChangedEvent));
                this.integrationService.Release();
                this.integrationService.Dispose();
            }
            catch (Exception)
            {
            }
            finally
            {
                this.integrationService = null;
            }
        }
    }
}
