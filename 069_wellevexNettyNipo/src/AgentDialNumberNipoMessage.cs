/*
 * Represents the "AD" message, which asks for a number to be dialled for an agent and can carry an
 * optional calling party id. It is filled after the empty constructor or parsed from text starting
 * with "AD". The parser maps AN, TN, CI and ID to fields. ToString writes them back with the
 * number and the calling party id in quotes.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentDialNumberNipoMessage : NipoMessageBase
    {
        //golbal parameters
        public string AgentName = "";
        public string TelephoneNumber = "";
        public int MessageId = 0;

        //optional parameters
        public string CallingPartyId = null;

        //constructor for sending to cti-pbx
        public AgentDialNumberNipoMessage()
        { }

        //parsing message string
        public AgentDialNumberNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Dial number message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("AD"))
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
                        // The generic type is inferred as string from the ref argument.
                        TryParseParameter(parameter, ref this.TelephoneNumber);
                        break;
                    case "CI":
                        TryParseParameter<string>(parameter, ref this.CallingPartyId);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AD");
            
            stringBuilder.Append("AN", AgentName);
            // Example: agent "a", number "0123", no calling party id and id 6 give
            // AD!ANa!TN"0123"!ID6.
            stringBuilder.AppendWithQuotes("TN", TelephoneNumber);
            stringBuilder.AppendWithQuotes("CI", CallingPartyId);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
