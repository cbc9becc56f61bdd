/*
 * Models the "AA" message, which carries an agent name and a message id. It can be created empty,
 * from the two values, or by parsing text. Parsed text must be non-empty and start with "AA"
 * before its "AN" and "ID" parameters go to TryParseParameter. ToString writes both parameters
 * back.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentAvailableNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";
        public int MessageId = 0;

        //constructor for sending to cti-pbx
        public AgentAvailableNipoMessage()
        { }

        //parsing message string
        public AgentAvailableNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Available message was empty or null!");
            }
            // Input shorter than two characters throws ArgumentOutOfRangeException from Substring
            // before this comparison runs.
            if (!message.Substring(0, 2).Equals("AA"))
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
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public AgentAvailableNipoMessage(string agentName, int messageId)
        {
            AgentName = agentName;
            MessageId = messageId;
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AA");
            
            // Both values are written unquoted and are always present. With the empty constructor
            // the output is AA!AN!ID0, and with ("a", 4) it is AA!ANa!ID4.
            stringBuilder.Append("AN", AgentName);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
