/*
 * Represents the "RL" message, which names an agent, a telephone number and a message id. It is
 * filled after the empty constructor or parsed from text starting with "RL", whose "AN", "TN" and
 * "ID" parameters go to their fields. ToString writes them back with the number quoted.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentRemoteListenNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";
        public string TelephoneNumber = "";
        public int MessageId = 0;

        //constructor for sending to cti-pbx
        public AgentRemoteListenNipoMessage()
        { }

        //parsing message string
        public AgentRemoteListenNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Remote Listen message was empty or null!");
            }
            // Equals here is ordinal and case-sensitive, so only an exact "RL" prefix passes.
            if (!message.Substring(0, 2).Equals("RL"))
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
                    case "TN":
                        TryParseParameter<string>(parameter, ref this.TelephoneNumber);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("RL");

            stringBuilder.Append("AN", AgentName);
            // Example: agent "a", number "555" and id 2 give RL!ANa!TN"555"!ID2.
            stringBuilder.AppendWithQuotes("TN", TelephoneNumber);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
