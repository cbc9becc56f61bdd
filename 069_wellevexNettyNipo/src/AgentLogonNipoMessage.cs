/*
 * Represents the "AL" logon message for an agent. It carries campaign, name, interviewer number,
 * message id, phone device and telephone number, plus an optional location and dialer. It is
 * created empty, from seven values, or parsed from text starting with "AL", where each recognised
 * two-letter identifier goes to one field. ToString writes the parameters in a fixed order and
 * quotes only the telephone number and the dialer.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentLogonNipoMessage : NipoMessageBase
    {
        //global parameters
        public string CampaignName = "";
        public string AgentName = "";
        public int InterviewerNumberOfAgent = 0;
        public int MessageId = 0;

        //required output parameters
        public string AgentPhoneDevice = "";
        public string AgentTelephoneNumber = "";

        //optional output parameters
        public string Location = null;
        public string Dialer = null;

        public AgentLogonNipoMessage() { }

        public AgentLogonNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message)) throw new ArgumentNullException("Message string Agent Logon message was null or empty!");
            // Null or empty input is tested first because Substring(0, 2) needs at least two
            // characters.
            if (!message.Substring(0, 2).Equals("AL")) throw new ArgumentOutOfRangeException("Message strats with the wrong message identifier!");

            List<string> messageParameters = this.GetMessageParameters(message);
            foreach (string parameter in messageParameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "CN":
                        TryParseParameter<string>(parameter, ref this.CampaignName);
                        break;
                    case "AN":
                        TryParseParameter<string>(parameter, ref this.AgentName);
                        break;
                    case "DV":
                        TryParseParameter<string>(parameter, ref this.AgentPhoneDevice);
                        break;
                    case "TN":
                        // Inferred as TryParseParameter<string> from the ref argument.
                        TryParseParameter(parameter, ref this.AgentTelephoneNumber);
                        break;
                    case "IN":
                        TryParseParameter<int>(parameter, ref this.InterviewerNumberOfAgent);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                    case "LO":
                        TryParseParameter<string>(parameter, ref this.Location);
                        break;
                    case "DL":
                        TryParseParameter<string>(parameter, ref this.Dialer);
                        break;
                }
            }
        }

        /// <summary>
        /// Dialer is not among the arguments, so it stays null and "DL" is absent unless it is set
        /// afterwards.
        /// </summary>
        public AgentLogonNipoMessage(string campaignName, string agentName, string agentPhoneDevice, string agentTelephoneNumber, int interviewerNumberOfAgent, int messageId, string location)
        {
            CampaignName = campaignName;
            AgentName = agentName;
            AgentPhoneDevice = agentPhoneDevice;
            AgentTelephoneNumber = agentTelephoneNumber;
            InterviewerNumberOfAgent = interviewerNumberOfAgent;
            MessageId = messageId;
            Location = location;
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AL");

            // Only null is skipped, so empty strings still write bare identifiers. Example: ("c",
            // "a", "d", "123", 5, 9, null) gives AL!CNc!ANa!DVd!TN"123"!IN5!ID9, with no LO or DL.
            stringBuilder.Append("CN", CampaignName);
            stringBuilder.Append("AN", AgentName);
            stringBuilder.Append("DV", AgentPhoneDevice);
            stringBuilder.AppendWithQuotes("TN", AgentTelephoneNumber);
            stringBuilder.Append("IN", InterviewerNumberOfAgent);
            stringBuilder.Append("ID", MessageId);
            stringBuilder.Append("LO", Location);
            stringBuilder.AppendWithQuotes("DL", Dialer);

            return stringBuilder.ToString();
        }
    }
}
