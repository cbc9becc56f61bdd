/*
 * Models the ER message, which carries error text and, optionally, the campaign, agent and dialer
 * it concerns. The string constructor checks the identifier and converts the CN, AN, DL and ER
 * parameters. ToString writes CN and AN plainly, and DL and the error text in quotes. Text in
 * quotes may hold the separator without being split apart on parsing.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class ErrorNipoMessage : NipoMessageBase
    {
        public string ErrorMessage = "";
        /// <summary>
        /// The three context fields default to null, so only the ones present in the message get a
        /// value; ErrorMessage alone starts as the empty string.
        /// </summary>
        public string CampaignName = null;
        public string AgentName = null;
        public string Dialer = null;

        public ErrorNipoMessage()
        { }

        public ErrorNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
                throw new ArgumentNullException("Message string Error message was null or empty!");

            if (!message.Substring(0, 2).Equals("ER"))
                throw new ArgumentOutOfRangeException("Message string starts with wrong identifier!");

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "CN":
                        TryParseParameter(parameter, ref CampaignName);
                        break;
                    case "AN":
                        TryParseParameter(parameter, ref AgentName);
                        break;
                    case "DL":
                        TryParseParameter(parameter, ref Dialer);
                        break;
                    // The parameter identifier ER equals the message identifier; there is no
                    // clash, because parameters are read only after the first three characters.
                    case "ER":
                        TryParseParameter(parameter, ref ErrorMessage);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("ER");
            sb.Append("CN", CampaignName);
            sb.Append("AN", AgentName);
            sb.AppendWithQuotes("DL", Dialer);
            // The error text is quoted because free text is the most likely to contain the
            // separator character.
            sb.AppendWithQuotes("ER", ErrorMessage);

            return sb.ToString();
        }
    #endregion
    }
}
