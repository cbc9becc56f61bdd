/*
 * Models the SN message, which hands out telephone numbers to dial for a campaign, with a number
 * id and optional calling party, dialer and interview id. The string constructor checks the
 * identifier and converts each parameter; every TN parameter is added to the list. ToString writes
 * the numbers and the optional text fields in quotes.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace wellevex.Netty.Nipo
{
    public class TelephoneNumberNipoMessage : NipoMessageBase
    {
        public string CampaignName = "";
        /// <summary>
        /// Starts as an empty list, so the TN overload of TryParseParameter has a list to add to.
        /// </summary>
        public List<string> TelephoneNumbersToDial = new List<string>();
        public int TelephoneNumberId = 0;
        public string CallingPartyID = null;
        public string Dialer = null;
        public string InterviewID = null;

        public TelephoneNumberNipoMessage()
        { }

        public TelephoneNumberNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message)) throw new ArgumentNullException("Message string Telephone Number message was empty or null!");

            if (!message.Substring(0, 2).Equals("SN")) throw new ArgumentOutOfRangeException("Message string starts with wrong identifier!");

            List<string> parameters = GetMessageParameters(message);

            foreach (string parameter in parameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "CN":
                        TryParseParameter(parameter, ref CampaignName);
                        break;
                    case "TN":
                        // Each TN parameter appends one entry, so a message with three TN
                        // parameters yields a list of three numbers in message order.
                        TryParseParameter(parameter, ref TelephoneNumbersToDial);
                        break;
                    case "CI":
                        TryParseParameter(parameter, ref CallingPartyID);
                        break;
                    case "TI":
                        TryParseParameter(parameter, ref TelephoneNumberId);
                        break;
                    case "DL":
                        TryParseParameter(parameter, ref Dialer);
                        break;
                    case "II":
                        TryParseParameter(parameter, ref InterviewID);
                        break;
                }
            }
        }

        /// <summary>
        /// ToList copies the sequence into a new list, so later changes to the caller's collection
        /// do not affect this message. A null sequence throws here.
        /// </summary>
        public TelephoneNumberNipoMessage(string campaignName, IEnumerable<string> telephoneNumbersToDial, int telephoneNumberId)
        {
            CampaignName = campaignName;
            TelephoneNumbersToDial = telephoneNumbersToDial.ToList();
            TelephoneNumberId = telephoneNumberId;
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("SN");
            sb.Append("CN", CampaignName);
            // The whole list is passed to AppendWithQuotes in one call, which differs from the one
            // entry per TN parameter that the parser collects.
            sb.AppendWithQuotes("TN", TelephoneNumbersToDial);
            sb.AppendWithQuotes("CI", CallingPartyID);
            sb.Append("TI", TelephoneNumberId);
            sb.AppendWithQuotes("DL", Dialer);
            sb.AppendWithQuotes("II", InterviewID);

            return sb.ToString();
        }
    #endregion
    }
}
