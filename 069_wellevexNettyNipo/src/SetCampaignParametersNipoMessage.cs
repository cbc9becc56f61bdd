/*
 * Models the SP message, which sets campaign options: campaign name, disconnect reporting mode and
 * four optional yes/no switches. The string constructor checks the identifier and converts each
 * parameter. The switches use the numeric bool overloads, so 0 and 1 map to false and true.
 * ToString writes the reporting mode as its integer value and passes each switch to the builder.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace wellevex.Netty.Nipo
{
    public class SetCampaignParametersNipoMessage : NipoMessageBase
    {
        public string CampaignName = "";
        public NipoDisconnectReportSettings DisconnectReportingByDialer = NipoDisconnectReportSettings.Never;
        /// <summary>
        /// The switches are nullable, so "not sent" (null) stays distinct from an explicit 0
        /// (false).
        /// </summary>
        public bool? SupportsKillAgent = null;
        public bool? SendInterviewIdsToDialer = null;
        public bool? SendResultOfPreviewInterviewsToDialer = null;
        public bool? SendMoreThanOnePhonenumber = null;

        /// <summary>
        /// Only the campaign name and reporting mode are set here; all four switches stay null.
        /// </summary>
        public SetCampaignParametersNipoMessage(string campaignName, NipoDisconnectReportSettings disconnectReportingByDialer)
        {
            CampaignName = campaignName;
            DisconnectReportingByDialer = disconnectReportingByDialer;
        }

        public SetCampaignParametersNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Set Campaign parameter was empty or null!");
            }

            if (!message.Substring(0, 2).Equals("SP"))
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
                    case "HR":
                        // HR goes through the enum converter, so numeric text such as "HR2" gives
                        // ReportConnectAndDisconnectOnAllCalls.
                        TryParseParameter(parameter, ref DisconnectReportingByDialer);
                        break;
                    case "KA":
                        // Overload resolution picks the bool? overload over the generic one, so
                        // "KA1" becomes true rather than failing in the boolean converter.
                        TryParseParameter(parameter, ref SupportsKillAgent);
                        break;
                    case "II":
                        TryParseParameter(parameter, ref SendInterviewIdsToDialer);
                        break;
                    case "RC":
                        TryParseParameter(parameter, ref SendResultOfPreviewInterviewsToDialer);
                        break;
                    case "MN":
                        TryParseParameter(parameter, ref SendMoreThanOnePhonenumber);
                        break;
                }
            }
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("SP");
            sb.Append("CN", CampaignName);
            // The cast writes the number, for example 1 for OnlyReportCallsConnectedToAgent, which
            // the constructor's enum parsing reads back as the same value.
            sb.Append("HR", (int)DisconnectReportingByDialer);
            sb.Append("KA", SupportsKillAgent);
            sb.Append("II", SendInterviewIdsToDialer);
            sb.Append("RC", SendResultOfPreviewInterviewsToDialer);
            sb.Append("MN", SendMoreThanOnePhonenumber);

            return sb.ToString();
        }
    #endregion
    }
}
