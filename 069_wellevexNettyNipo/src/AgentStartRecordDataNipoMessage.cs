/*
 * Represents the "AR" message for an agent's recording, which carries a file name and a message
 * id. It can be built empty, from the three values, or parsed from text starting with "AR", whose
 * "AN", "FN" and "ID" parameters go to their fields. ToString writes the file name quoted.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentStartRecordDataNipoMessage : NipoMessageBase
    {
        //golbal parameters
        public string AgentName = "";
        public int MessageId = 0;

        //output parameters
        public string FileName = "";

        //constructor for sending to cti-pbx
        public AgentStartRecordDataNipoMessage()
        { }

        //parsing message string
        public AgentStartRecordDataNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Start Record Data message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("AR"))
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
                        TryParseParameter<string>(parameter, ref this.FileName);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        /// <summary>
        /// Sets every field that ToString writes, so the output depends only on these arguments
        /// until a field is changed.
        /// </summary>
        public AgentStartRecordDataNipoMessage(string agentName, string fileName, int messageId)
        {
            AgentName = agentName;
            FileName = fileName;
            MessageId = messageId;
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AR");
            
            stringBuilder.Append("AN", AgentName);
            // Example: ("a", "r.wav", 3) gives AR!ANa!FN"r.wav"!ID3.
            stringBuilder.AppendWithQuotes("FN", FileName);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
