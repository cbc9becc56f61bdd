/*
 * Represents the "AH" message, which carries only the agent name. It is filled after the empty
 * constructor or parsed from text beginning with "AH", from which only the "AN" parameter is
 * taken.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentHangupNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";

        //constructor for sending message to cti-pbx
        public AgentHangupNipoMessage()
        { }

        //parsing message string
        public AgentHangupNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Hangup message was empty or null!");
            }
            // The comparison is ordinal and case-sensitive, and a one-character string makes
            // Substring throw before the comparison runs.
            if (!message.Substring(0, 2).Equals("AH"))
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
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AH");

            // Produces AH!ANa for agent "a"; with the default empty name the output is AH!AN.
            stringBuilder.Append("AN", AgentName);

            return stringBuilder.ToString();
        }
    }
}
