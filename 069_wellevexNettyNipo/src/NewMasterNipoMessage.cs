/*
 * Models the NM message, which carries the name of a master. The string constructor checks the
 * identifier and reads MN, and ToString writes the name in quotes, so a name containing the
 * separator is split correctly when parsed.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class NewMasterNipoMessage : NipoMessageBase
    {
        public string MasterName = "";

        public NewMasterNipoMessage()
        { }

        public NewMasterNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for New Master message was null or empty!");
            }

            if (!message.Substring(0, 2).Equals("NM"))
            {
                throw new ArgumentOutOfRangeException("Mesesage string starts with the wrong identifier!");
            }

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    // Other parameters are ignored, and a missing MN leaves MasterName as the
                    // empty string.
                    case "MN":
                        TryParseParameter(parameter, ref MasterName);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            MessageStringBuilder sb = new MessageStringBuilder("NM");
            // The quotes added here are removed again by GetMessageParameters when the message is
            // parsed.
            sb.AppendWithQuotes("MN", MasterName);

            return sb.ToString();
        }
    #endregion
    }
}
