/*
 * Defines the numbered settings, connection states, dial types and send-back reasons used by the
 * message classes. Values are parsed from numeric text and written into messages, so the explicit
 * numbers are what travel on the wire.
 */
namespace wellevex.Netty.Nipo
{
    /// <summary>
    /// Determines whether disconnects are reportet to wellevex.
    /// </summary>
    public enum NipoDisconnectReportSettings
    {
        Never = 0,
        OnlyReportCallsConnectedToAgent = 1,
        ReportConnectAndDisconnectOnAllCalls = 2
    }

    public enum NipoAgentConnectState
    {
        Disconnected = 0,
        ConnectedToRemoteParty = 1,
        RemoteAgentCannotBeConnect = 2,
        RemoteAgentConnected = 3,
        DialedNumberIsBusy = 4,
        DialedNumberIsInvalidNumber = 5,
        AgentHookOn = 6,
        AgentHooksOff = 7
    }

    public enum NipoDialType
    {
        Inbound = 0,
        Preview = 1,
        Power = 2,
        Predictive = 3,
        ContentProvider = 4
    }

    public enum NipoSendingNumberBackReason
    {
        NumberNotUsed = 0,
        NoAnswer = 1,
        AnswerDevice = 2,
        Busy = 3,
        Infotone = 4,
        WrongNumber = 5,

        /// <summary>
        /// The numbering leaves gaps, so these values must stay explicit; renumbering them would
        /// change what is sent.
        /// </summary>
        OtherReasons = 28,
        
        AbandonedCall = 89
    }
}
