/*
 * Represents the "EI" message, which carries only an agent name and no message id. It is filled
 * after the empty constructor or parsed from text starting with "EI". Only the "AN" parameter is
 * read; any other parameter is ignored.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentEndInterviewNipoMessage : NipoMessageBase
    {
        //global parameter
        public string AgentName = "";

        //constructor for sending to cti-pbx
        public AgentEndInterviewNipoMessage()
        { }

        //parsing message string
        public AgentEndInterviewNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent End Interview message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("EI"))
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
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("EI");

            // An AgentName of "" still produces EI!AN, because only null values are skipped; "a"
            // produces EI!ANa.
            stringBuilder.Append("AN", AgentName);

            return stringBuilder.ToString();
        }
    }
}
