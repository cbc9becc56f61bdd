/*
 * Represents the "EL" message, which carries an agent name and a message id. It is filled after
 * the empty constructor or parsed from text whose first two characters are "EL". The "AN" and "ID"
 * parameters go to their fields and unknown ones are ignored. ToString writes both fields back.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentEndRemoteListenNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";
        public int MessageId = 0;

        //constructor for sending to cti-pbx
        public AgentEndRemoteListenNipoMessage()
        { }

        //parsing message string
        public AgentEndRemoteListenNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent End Remote listen message was empty or null!");
            }
            // Null and empty input are rejected first, because Substring needs at least two
            // characters.
            if (!message.Substring(0, 2).Equals("EL"))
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
            MessageStringBuilder stringBuilder = new MessageStringBuilder("EL");

            // Both parameters are always written, for example EL!ANa!ID8, or EL!AN!ID0 with the
            // defaults.
            stringBuilder.Append("AN", AgentName);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
