/*
 * Models the KA message, which names an agent and carries a message id. The string constructor
 * checks the identifier, splits the parameters and converts AN and ID into the fields. ToString
 * writes AN and then ID.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class KillAgentNipoMessage : NipoMessageBase
    {
        public string AgentName = "";
        /// <summary>
        /// Keeps 0 when ID is absent or not a valid integer, because conversion errors are silently
        /// ignored.
        /// </summary>
        public int MessageId = 0;

        public KillAgentNipoMessage()
        { }

        public KillAgentNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Kill Agent message was empty or null!");
            }

            if (!message.Substring(0, 2).Equals("KA"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "AN":
                        TryParseParameter(parameter, ref AgentName);
                        break;
                    case "ID":
                        // The integer conversion goes through the type's TypeDescriptor converter
                        // in TryParseParameter, so text such as "ID12" gives 12.
                        TryParseParameter(parameter, ref MessageId);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("KA");
            // KA is also used as a parameter identifier inside SP messages; that is no conflict,
            // because the message identifier is only the first two characters.
            sb.Append("AN", AgentName);
            sb.Append("ID", MessageId);

            return sb.ToString();
        }
    #endregion
    }
}
