/*
 * Models the OC message for opening a campaign: campaign name, message id, dial type, abandoned
 * call rate, delay time and four optional text fields. The string constructor checks the
 * identifier and converts each known parameter into its field. The five-argument constructor fills
 * the required fields for sending. ToString writes all nine parameters, quoting the registration,
 * campaign parameters and dialers.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class OpenCampaignNipoMessage : NipoMessageBase
    {
        public string CampaignName = "";
        public int MessageId = 0;
        /// <summary>
        /// Defaults to Inbound, which is also the result when TP is missing or cannot be converted.
        /// </summary>
        public NipoDialType DialType = NipoDialType.Inbound;
        public int AbandonedCallRate = 0;
        public int DelayTime = 0;
        /// <summary>
        /// The optional text fields default to null, so they keep that value whenever the matching
        /// parameter is absent.
        /// </summary>
        public string Device = null;
        public string DialerRegistration = null;
        public string CampaignParameters = null;
        public string Dialers = null;

        public OpenCampaignNipoMessage()
        { }

        public OpenCampaignNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Nipo Open Campaign message was empty or null!");
            }

            if (!message.Substring(0, 2).Equals("OC"))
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
                    case "ID":
                        TryParseParameter(parameter, ref MessageId);
                        break;
                    case "TP":
                        // TP is converted by the enum's converter, so numeric text such as "TP3"
                        // maps to Predictive.
                        TryParseParameter(parameter, ref DialType);
                        break;
                    case "AB":
                        TryParseParameter(parameter, ref AbandonedCallRate);
                        break;
                    case "WT":
                        TryParseParameter(parameter, ref DelayTime);
                        break;
                    case "DV":
                        TryParseParameter(parameter, ref Device);
                        break;
                    case "RG":
                        TryParseParameter(parameter, ref DialerRegistration);
                        break;
                    case "PA":
                        TryParseParameter(parameter, ref CampaignParameters);
                        break;
                    case "DL":
                        // Dialers is kept as one string; if it holds several names, they are not
                        // split apart here.
                        TryParseParameter(parameter, ref Dialers);
                        break;
                }
            }
        }

        /// <summary>
        /// The four optional fields are left null by this constructor, so ToString receives null
        /// for them.
        /// </summary>
        public OpenCampaignNipoMessage(string campaignName, int messageId, NipoDialType dialType, int abandonedCallRate, int delayTime)
        {
            CampaignName = campaignName;
            MessageId = messageId;
            DialType = dialType;
            AbandonedCallRate = abandonedCallRate;
            DelayTime = delayTime;
        }

    #region Object Members

        public override string ToString()
        {
            // Build message string
            MessageStringBuilder sb = new MessageStringBuilder("OC");
            sb.Append("CN", CampaignName);
            sb.Append("ID", MessageId);
            sb.Append("TP", DialType);
            sb.Append("AB", AbandonedCallRate);
            sb.Append("WT", DelayTime);
            // Device is written without quotes, unlike the three fields after it, so its value
            // must not contain the separator.
            sb.Append("DV", Device);
            sb.AppendWithQuotes("RG", DialerRegistration);
            sb.AppendWithQuotes("PA", CampaignParameters);
            sb.AppendWithQuotes("DL", Dialers);

            return sb.ToString();
        }
    #endregion
    }
}
