/*
 * Holds an "OD" message with campaign, dialer, device and message id, either parsed from text or
 * filled field by field after the empty constructor. Parsing rejects null, empty or wrongly
 * prefixed input. It then walks the parameters from GetMessageParameters and passes each
 * recognised one to TryParseParameter with its field. ToString writes the fields back in a fixed
 * order through MessageStringBuilder.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AddDialerNipoMessage : NipoMessageBase
    {
        //global parameters
        public string CampaignName = "";
        public int MessageId = 0;

        // required output parameters
        public string Dialer = "";

        //optional output parameters
        public string Device = null;

        public AddDialerNipoMessage()
        { }

        public AddDialerNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string for Nipo Add Dialer message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("OD"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> messageParameters = this.GetMessageParameters(message);
            foreach (string parameter in messageParameters)
            {
                // Identifiers not listed here fall through the switch and are ignored. A field
                // whose identifier never appears keeps its initializer value.
                switch (GetParameterIdentifier(parameter))
                {
                    case "CN":
                        TryParseParameter<string>(parameter, ref this.CampaignName);
                        break;
                    case "DL":
                        TryParseParameter<string>(parameter, ref this.Dialer);
                        break;
                    case "DV":
                        TryParseParameter<string>(parameter, ref this.Device);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("OD");
                        
            // Only Dialer is quoted; CampaignName and Device go out bare. An empty CampaignName
            // still writes "!CN" with no value, since only null is skipped. Example: CampaignName
            // "c", Dialer "d" and MessageId 3 give OD!CNc!DL"d"!ID3.
            stringBuilder.Append("CN", CampaignName);
            stringBuilder.AppendWithQuotes("DL", Dialer);

            stringBuilder.Append("DV", Device);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
