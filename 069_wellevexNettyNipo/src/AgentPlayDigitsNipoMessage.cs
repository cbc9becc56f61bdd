/*
 * Represents the "AP" message, which names an agent, a digit string and a message id. It is filled
 * after the empty constructor or parsed from text starting with "AP", whose "AN", "DI" and "ID"
 * parameters go to their fields. ToString writes the digits in quotes between the name and the id.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentPlayDigitsNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";
        /// <summary>
        /// Kept as a string, so it is written exactly as stored; an empty value still emits !DI"".
        /// </summary>
        public string DigitsToPlay = "";
        public int MessageId = 0;

        //constructor for sending to cti-pbx
        public AgentPlayDigitsNipoMessage()
        { }

        //parsing message string
        public AgentPlayDigitsNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Play Digits message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("AP"))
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
                    case "DI":
                        TryParseParameter<string>(parameter, ref this.DigitsToPlay);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AP");
            
            stringBuilder.Append("AN", AgentName);
            // Example: agent "a", digits "12#" and id 4 give AP!ANa!DI"12#"!ID4.
            stringBuilder.AppendWithQuotes("DI", DigitsToPlay);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
