/*
 * Represents the "WE" message, which carries an agent name and a message id. Instances are filled
 * after the empty constructor or parsed from text that must begin with "WE". The parser reads "AN"
 * and "ID", and ToString emits them in that order.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentEndWatchNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";
        public int MessageId = 0;

        //constructor for sending to cti-pbx
        public AgentEndWatchNipoMessage()
        { }

        //parsing message string
        public AgentEndWatchNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent End Watch message was empty or null!");
            }
            // string.Equals is ordinal and case-sensitive here, so "we" or " WE" is rejected.
            if (!message.Substring(0, 2).Equals("WE"))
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

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("WE");
            
            // Example: agent "a" with id 2 gives WE!ANa!ID2; with the defaults the output is
            // WE!AN!ID0.
            stringBuilder.Append("AN", AgentName);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
