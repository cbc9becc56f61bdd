/*
 * Models the AU message, which reports an agent with an agent name and message id. The string
 * constructor validates the identifier and fills the fields from AN and ID. ToString writes the
 * same two parameters in a fixed order.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentUnavailableNipoMessage : NipoMessageBase
    {
        public string AgentName = "";
        /// <summary>
        /// Stays 0 when ID is missing or its text is not an integer, so 0 cannot be told apart from
        /// an unparsed id.
        /// </summary>
        public int MessageId = 0;

        public AgentUnavailableNipoMessage()
        { }

        public AgentUnavailableNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Unavailable message was empty or null!");
            }

            if (!message.Substring(0, 2).Equals("AU"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "AN":
                        TryParseParameter(parameter, ref this.AgentName);
                        break;
                    case "ID":
                        // If ID appears twice, the later value wins, because each parameter simply
                        // overwrites the field.
                        TryParseParameter(parameter, ref MessageId);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("AU");
            sb.Append("AN", this.AgentName);
            sb.Append("ID", this.MessageId);

            return sb.ToString();
        }
    #endregion
    }
}
