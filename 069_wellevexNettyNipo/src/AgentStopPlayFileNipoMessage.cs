/*
 * Models the AS message, which carries only an agent name. The string constructor checks the
 * two-character identifier, splits the rest into parameters and copies the AN value into
 * AgentName. ToString rebuilds the same message from that field.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentStopPlayFileNipoMessage : NipoMessageBase
    {
        public string AgentName = "";

        public AgentStopPlayFileNipoMessage()
        { }

        public AgentStopPlayFileNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Stop Play File message was empty or null!");
            }

            // Only the first two characters are compared, and parameters are read from the fourth
            // character on, so the third character is skipped as a separator.
            if (!message.Substring(0, 2).Equals("AS"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "AN":
                        // Parameters with any other identifier are ignored, so an AS message
                        // without AN leaves AgentName as the empty string.
                        TryParseParameter(parameter, ref this.AgentName);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("AS");
            sb.Append("AN", this.AgentName);

            return sb.ToString();
        }
    #endregion
    }
}
