/*
 * Represents the "AW" message, which names an agent, a device and a message id. It is filled field
 * by field after the empty constructor, or parsed from text beginning with "AW". When parsing, the
 * "AN", "DV" and "ID" parameters go to their fields, and ToString writes all three back.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentConnectWatchNipoMessage : NipoMessageBase
    {
        //global parameters
        public string AgentName = "";
        /// <summary>
        /// Starts as an empty string, not null, so ToString emits the device parameter unless the
        /// field is set to null.
        /// </summary>
        public string Device = "";
        public int MessageId = 0;

        //constructor for sending to cti-pbx
        public AgentConnectWatchNipoMessage()
        { }

        //parsing message string
        public AgentConnectWatchNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Connect Watch message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("AW"))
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
                    case "DV":
                        TryParseParameter<string>(parameter, ref this.Device);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AW");
            
            stringBuilder.Append("AN", AgentName);
            // Device is quoted while the name is not. With the defaults the result is
            // AW!AN!DV""!ID0, and with ("a", "d1", 2) it is AW!ANa!DV"d1"!ID2.
            stringBuilder.AppendWithQuotes("DV", Device);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
