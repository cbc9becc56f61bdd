/*
 * Represents the "AO" logoff message, which carries an agent name and a message id. It can be
 * built empty, from the two values, or parsed from text starting with "AO", where "AN" and "ID"
 * are read. ToString writes both.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentLogoffNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";
        public int MessageId = 0;

        //constructor for sending to cti-pbx
        public AgentLogoffNipoMessage()
        { }

        //parsing message string
        public AgentLogoffNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Logoff message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("AO"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> messageParameters = this.GetMessageParameters(message);
            foreach (string parameter in messageParameters)
            {
                // An identifier that appears twice in the text is passed to TryParseParameter
                // twice, in text order.
                switch (GetParameterIdentifier(parameter))
                {
                    case "AN":
                        TryParseParameter<string>(parameter, ref this.AgentName);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public AgentLogoffNipoMessage(string agentName, int messageID)
        {
            this.AgentName = agentName;
            this.MessageId = messageID;
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AO");
            
            // Both values are always emitted, unquoted: ("a", 3) gives AO!ANa!ID3.
            stringBuilder.Append("AN", AgentName);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
