/*
 * Represents the "SI" message, which assigns an interview id to an agent. It is filled after the
 * empty constructor or parsed from text starting with "SI", whose "AN" and "II" parameters go to
 * their fields. ToString writes the id quoted.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentSetInterviewIdNipoMessage : NipoMessageBase
    {
        //global parameter
        public string AgentName = "";
        /// <summary>
        /// Held as text, not a number, so any characters are written unchanged between the quotes.
        /// </summary>
        public string InterviewId = "";

        //constructor for sending to cti-pbx
        public AgentSetInterviewIdNipoMessage()
        { }

        //parsing message string
        public AgentSetInterviewIdNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Set InterviewId message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("SI"))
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
                    case "II":
                        TryParseParameter<string>(parameter, ref this.InterviewId);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("SI");

            stringBuilder.Append("AN", AgentName);
            // Example: agent "a" with interview id "77" gives SI!ANa!II"77". The default empty id
            // still writes !II"".
            stringBuilder.AppendWithQuotes("II", InterviewId);

            return stringBuilder.ToString();
        }
    }
}
