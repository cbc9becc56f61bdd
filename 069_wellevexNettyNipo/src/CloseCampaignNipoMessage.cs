/*
 * Models the CC message for a campaign, with campaign name, dialer name and message id. The string
 * constructor checks the identifier and converts the CN, DL and ID parameters into fields.
 * ToString writes CN, the dialer in quotes, and ID. Quoting the dialer lets its name contain the
 * separator, because GetMessageParameters does not split inside quotes and strips the quotes
 * again.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class CloseCampaignNipoMessage : NipoMessageBase
    {
        public string CampaignName = "";
        public int MessageId = 0;
        /// <summary>
        /// Defaults to null rather than the empty string, so a message without DL can be told apart
        /// from one with an empty dialer name.
        /// </summary>
        public string Dialer = null;

        public CloseCampaignNipoMessage()
        { }

        public CloseCampaignNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message Close Campaign message is null!");
            }

            if (!message.Substring(0, 2).Equals("CC"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "CN":
                        TryParseParameter(parameter, ref CampaignName);
                        break;
                    case "DL":
                        // The quotes written by AppendWithQuotes have already been removed by
                        // GetMessageParameters, so Dialer receives the bare name.
                        TryParseParameter(parameter, ref Dialer);
                        break;
                    case "ID":
                        TryParseParameter(parameter, ref MessageId);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("CC");
            sb.Append("CN", CampaignName);
            sb.AppendWithQuotes("DL", Dialer); // Append the name of the dialer in quotes!
            // ID is written last; on parsing, order does not matter, because each parameter is
            // matched by its identifier.
            sb.Append("ID", MessageId);

            return sb.ToString();
        }
    #endregion
    }
}
