/*
 * Represents the "RP" message, which carries an agent name and a file path but no message id. It
 * is created from both values for sending, or parsed from text starting with "RP". ToString writes
 * the path quoted.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentRecordFilePathNipoMessage : NipoMessageBase
    {
        public string AgentName = "";
        /// <summary>
        /// Carried under the identifier "FN", both when parsed and when written.
        /// </summary>
        public string FilePath = "";

        public AgentRecordFilePathNipoMessage(string agentName, string filePath)
        {
            AgentName = agentName;
            FilePath = filePath;
        }

        public AgentRecordFilePathNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Record file path message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("RP"))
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
                    case "FN":
                        TryParseParameter<string>(parameter, ref this.FilePath);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("RP");

            stringBuilder.Append("AN", AgentName);
            // Example: ("a", "p/f") gives RP!ANa!FN"p/f".
            stringBuilder.AppendWithQuotes("FN", FilePath);

            return stringBuilder.ToString();
        }
    }
}
