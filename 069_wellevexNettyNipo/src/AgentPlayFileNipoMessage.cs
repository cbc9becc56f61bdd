/*
 * Represents the "AX" message, which names an agent, a file name and a message id. It is filled
 * after the empty constructor or parsed from text starting with "AX", where "AN", "FN" and "ID"
 * are read. ToString writes them back with the file name quoted.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentPlayFileNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";
        public string FileName = "";
        public int MessageId = 0;

        //constructor for sending to cti-pbx
        public AgentPlayFileNipoMessage()
        { }

        //parsing message string
        public AgentPlayFileNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Play file message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("AX"))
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
                        // The generic type is inferred as string from the ref argument.
                        TryParseParameter(parameter, ref this.FileName);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AX");

            stringBuilder.Append("AN", AgentName);
            // Example: agent "a", file "x.wav" and id 1 give AX!ANa!FN"x.wav"!ID1. An empty file
            // name still writes !FN"".
            stringBuilder.AppendWithQuotes("FN", FileName);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
