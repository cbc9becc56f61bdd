/*
 * Models the ND message, which names one dialer. The string constructor validates the identifier
 * and reads DL, and ToString writes the dialer name back in quotes.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class NewDialerNipoMessage : NipoMessageBase
    {
        /// <summary>
        /// Remains the empty string when DL is missing, unlike the null default used for Dialer in
        /// other messages.
        /// </summary>
        public string Dialer = "";

        public NewDialerNipoMessage()
        { }

        public NewDialerNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
                throw new ArgumentNullException("Message string for New Dialer message was null or empty!");

            if (!message.Substring(0, 2).Equals("ND"))
                throw new ArgumentOutOfRangeException("Message string stratrs with the wrong identifier!");

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "DL":
                        // GetMessageParameters has already stripped the first and last quote, so
                        // "DL\"x\"" yields the value x.
                        TryParseParameter(parameter, ref Dialer);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("ND");
            sb.AppendWithQuotes("DL", Dialer); // Append the name of the dialer in quotes!

            return sb.ToString();
        }
    #endregion
    }
}
