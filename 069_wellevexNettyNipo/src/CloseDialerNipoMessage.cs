/*
 * Models the CD message, which names a single dialer. The string constructor checks the identifier
 * and takes the dialer name from DL, with quotes already stripped by GetMessageParameters.
 * ToString writes the name back in quotes, so a name containing the separator survives the round
 * trip.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class CloseDialerNipoMessage : NipoMessageBase
    {
        public string Dialer = "";

        public CloseDialerNipoMessage()
        { }

        public CloseDialerNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
                throw new ArgumentNullException("Message string for Close Dialer message was null or empty!");

            if (!message.Substring(0, 2).Equals("CD"))
                throw new ArgumentOutOfRangeException("Message string stratrs with the wrong identifier!");

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "DL":
                        // A CD message without DL leaves Dialer as the empty string; other
                        // identifiers are ignored.
                        TryParseParameter(parameter, ref Dialer);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("CD");
            sb.AppendWithQuotes("DL", this.Dialer); // Append the name of the dialer in quotes!

            return sb.ToString();
        }
    #endregion
    }
}
