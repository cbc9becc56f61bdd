/*
 * Represents the "CS" message, which carries an agent name and a NipoAgentConnectState. It is
 * created from both values for sending, or parsed from text starting with "CS", whose "AN" and
 * "ST" parameters go to TryParseParameter. ToString writes the state as its integer enum value.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentConnectStateNipoMessage : NipoMessageBase
    {
        public string AgentName = "";
        /// <summary>
        /// This value remains when parsed text has no "ST" parameter.
        /// </summary>
        public NipoAgentConnectState ConnectState = NipoAgentConnectState.Disconnected;

        public AgentConnectStateNipoMessage(string agentName, NipoAgentConnectState connectState)
        {
            AgentName = agentName;
            ConnectState = connectState;
        }

        public AgentConnectStateNipoMessage(string message)
        {
            //parsing message
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Connect State message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("CS"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> messageParameters = this.GetMessageParameters(message);
            foreach (string parameter in messageParameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "AN":
                        TryParseParameter<string>(parameter, ref this.AgentName);
                        break;
                    case "ST":
                        // Turning the text into the enum is left to the base class
                        // TryParseParameter.
                        TryParseParameter<NipoAgentConnectState>(parameter, ref this.ConnectState);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("CS");

            stringBuilder.Append("AN", AgentName);
            // Selects the NipoAgentConnectState overload, which casts to int, so the numeric value
            // is written rather than the enum name.
            stringBuilder.Append("ST", ConnectState);

            return stringBuilder.ToString();
        }
    }
}
