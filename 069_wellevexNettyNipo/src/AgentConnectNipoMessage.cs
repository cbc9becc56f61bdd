/*
 * Represents the "CO" message, which links an agent to a telephone number id and can carry an
 * optional queue position. It is built from agent name and number id for sending, or parsed from
 * text that starts with "CO". The parser handles AN, TI and TO. ToString writes them back and
 * drops TO when it has no value.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentConnectNipoMessage : NipoMessageBase
    {
        //Global Parameter
        public string AgentName = "";
        public int TelephoneNumberId = 0;

        //output parameter
        public int? TelephoneNumberOrderInQueue = null;

        //constructor for sending to cti-pbx
        public AgentConnectNipoMessage(string agentName, int telephoneNumberId)
        {
            AgentName = agentName;
            TelephoneNumberId = telephoneNumberId;
        }

        //constructor parsing message string
        public AgentConnectNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Connect message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("CO"))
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
                    case "TI":
                        TryParseParameter<int>(parameter, ref this.TelephoneNumberId);
                        break;
                    case "TO":
                        // The parameter is requested as int?, and the field stays null when no
                        // "TO" parameter is present.
                        TryParseParameter<int?>(parameter, ref this.TelephoneNumberOrderInQueue);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("CO");

            stringBuilder.Append("AN", AgentName);
            stringBuilder.Append("TI", TelephoneNumberId);
            // With agent "a", number id 42 and no queue position this yields CO!ANa!TI42; a
            // position of 2 adds !TO2.
            stringBuilder.Append("TO", TelephoneNumberOrderInQueue);

            return stringBuilder.ToString();
        }
    }
}
