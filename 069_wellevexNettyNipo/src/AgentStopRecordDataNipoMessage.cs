/*
 * Models the AZ message, which pairs an agent name with a numeric message id. Incoming text goes
 * through the string constructor: the identifier is checked, the parameters are split out and each
 * known one is converted into its field. Code that builds a message to send uses the two-argument
 * constructor and then ToString, which writes AN and then ID.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentStopRecordDataNipoMessage : NipoMessageBase
    {
        public string AgentName = "";
        public int MessageId = 0;

        public AgentStopRecordDataNipoMessage()
        { }

        public AgentStopRecordDataNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Agent Stop Record Data message was empty or null!");
            }

            if (!message.Substring(0, 2).Equals("AZ"))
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
                        // The text after "ID" is converted to int; for input such as "IDabc" the
                        // error is swallowed and MessageId keeps its default of 0.
                        TryParseParameter(parameter, ref MessageId);
                        break;
                }
            }
        }

        /// <summary>
        /// Used when building a message to send; no validation is done, so a null agentName is
        /// passed on to ToString unchanged.
        /// </summary>
        public AgentStopRecordDataNipoMessage(string agentName, int messageId)
        {
            this.AgentName = agentName;
            this.MessageId = messageId;
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("AZ");
            sb.Append("AN", AgentName);
            sb.Append("ID", MessageId);

            return sb.ToString();
        }
    #endregion
    }
}
