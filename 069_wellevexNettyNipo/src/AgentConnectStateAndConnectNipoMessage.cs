/*
 * Sends a "CS" connect-state message and a "CO" connect message for the same agent as one string,
 * joined by a carriage return. It has no parsing constructor.
 */
namespace wellevex.Netty.Nipo
{
    public class AgentConnectStateAndConnectNipoMessage : NipoMessageBase
    {
        private AgentConnectStateNipoMessage _agentConnectStateNipoMessage;
        private AgentConnectNipoMessage _agentConnectNipoMessage;

        public AgentConnectStateAndConnectNipoMessage(string agentName, NipoAgentConnectState connectState, int telephoneNumberId)
        {
            _agentConnectStateNipoMessage = new AgentConnectStateNipoMessage(agentName, connectState);
            _agentConnectNipoMessage = new AgentConnectNipoMessage(agentName, telephoneNumberId);
        }

        public override string ToString()
        {
            // Each part comes from its own ToString: first the CS text, then '\r', then the CO
            // text, with no trailing carriage return.
            return string.Format("{0}{1}{2}", _agentConnectStateNipoMessage, '\r', _agentConnectNipoMessage);
        }
    }
}
