/*
 * Represents the "RC" message, which reports a result code for an agent and has no message id. It
 * is filled after the empty constructor or parsed from text starting with "RC", where "AN" and
 * "RC" go to their fields.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentResultCodeNipoMessage : NipoMessageBase
    {
        public string AgentName = "";
        public int OdinResultCode = 0;

        public AgentResultCodeNipoMessage()
        {
        }

        public AgentResultCodeNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Result Code message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("RC"))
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
                    // This parameter identifier uses the same two letters as the message prefix.
                    // The switch only sees the parameters returned by GetMessageParameters.
                    case "RC":
                        TryParseParameter<int>(parameter, ref this.OdinResultCode);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("RC");

            stringBuilder.Append("AN", AgentName);
            // Example: agent "a" with code 4 gives RC!ANa!RC4. The code is always written, even
            // when it is 0.
            stringBuilder.Append("RC", OdinResultCode);

            return stringBuilder.ToString();
        }
    }
}
