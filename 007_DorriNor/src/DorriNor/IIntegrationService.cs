namespace DorriNor
{
    using System;

    /// <summary>
    /// Arbitrates which client application the headset serves; the rules are ConnectClient first,
    /// then the other members, and DisconnectClient last with the same id.
    /// </summary>
    public interface IIntegrationService
    {
        /// <summary>Occurs when the IsInFocus state has changed.</summary>
        event EventHandler FocusChanged;

        /// <summary>
        /// Sets the status of the client. This will be mapped to the client's ready status LED on the headset device.
        /// </summary>
        ClientStateId ClientState { set; }

        /// <summary>
        /// Sets the name of the audio device for the audio input (microphone).
        /// </summary>
        string AudioInputDeviceName { set; }

        /// <summary>
        /// Sets the name of the audio device for the audio output (speakers).
        /// </summary>
        string AudioOutputDeviceName { set; }

        /// <summary>
        /// Sets the name of the audio device for use with call control.
        /// </summary>
        string CallControlDeviceName { set; }

        /// <summary>
        /// Gets a value, indicating whether the client has focus and thereby should take the corresponding actions.
        /// </summary>
        bool IsInFocus { get; }

        /// <summary>
        /// Connects the client to the integration service. This must be called before invoking other methods on the integration service.
        /// </summary>
        /// <param name="id">Globally unique id of the client used to uniquely identify the client.</param>
        /// <param name="clientName">Name of the client.</param>
        /// <param name="clientVersion">Version numbers of the client application.</param>
        /// <returns>
        /// Value indicating if the connection was successful. Failures usually means that another client is already connected.
        /// In this case only one client can be connected at a time.
        /// </returns>
        bool ConnectClient(Guid id, string clientName, Version clientVersion);

        /// <summary>
        /// Disconnects the client from the integration service. This must be called when done using the integration service.
        /// </summary>
        /// <param name="id">The Globally unique id of the client used to connect</param>
        void DisconnectClient(Guid id);
    }
}
