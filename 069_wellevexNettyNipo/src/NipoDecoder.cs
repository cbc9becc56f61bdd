/*
 * Turns each incoming text message into a typed message object in a DotNetty pipeline. It receives
 * strings, so a handler earlier in the pipeline must already have split the stream and decoded it
 * to text. The first two characters select which message class to build, and that class's string
 * constructor does the parsing. Text with an unknown identifier produces no output and is dropped.
 */
using System.Collections.Generic;
using DotNetty.Codecs;
using DotNetty.Transport.Channels;

namespace wellevex.Netty.Nipo
{
    public class NipoDecoder : MessageToMessageDecoder<string>
    {
        /// <summary>
        /// Only non-null results are added, so unrecognised messages are not passed to later
        /// handlers. An exception thrown by a message constructor is not caught here.
        /// </summary>
        protected override void Decode(IChannelHandlerContext context, string message, List<object> output)
        {
            object outputMessage = this.Decode(message);
            if (outputMessage != null)
            {
                output.Add(outputMessage);
            }
        }

        private object Decode(string message)
        {
            // The two-character identifier alone decides the class. Identifiers not listed, for
            // example ER, NM, ND or CD, fall through to default even though classes exist for
            // them. A new message type must be added as a case here to be decoded.
            switch (message.Substring(0, 2))
            {
                case "OC":
                    return new OpenCampaignNipoMessage(message);
                case "AC":
                    return new AcknowledgeNipoMessage(message);
                case "SP":
                    return new SetCampaignParametersNipoMessage(message);
                case "CC":
                    return new CloseCampaignNipoMessage(message);
                case "OD":
                    return new AddDialerNipoMessage(message);
                case "AL":
                    return new AgentLogonNipoMessage(message);
                case "AO":
                    return new AgentLogoffNipoMessage(message);
                case "AA":
                    return new AgentAvailableNipoMessage(message);
                case "AU":
                    return new AgentUnavailableNipoMessage(message);
                case "AF":
                    return new AgentCallFinishedNipoMessage(message);
                case "RC":
                    return new AgentResultCodeNipoMessage(message);
                case "AH":
                    return new AgentHangupNipoMessage(message);
                case "AD":
                    return new AgentDialNumberNipoMessage(message);
                case "AX":
                    return new AgentPlayFileNipoMessage(message);
                case "AS":
                    return new AgentStopPlayFileNipoMessage(message);
                case "AP":
                    return new AgentPlayDigitsNipoMessage(message);
                case "AR":
                    return new AgentStartRecordDataNipoMessage(message);
                case "AZ":
                    return new AgentStopRecordDataNipoMessage(message);
                case "RP":
                    return new AgentRecordFilePathNipoMessage(message);
                case "CO":
                    return new AgentConnectNipoMessage(message);
                case "CS":
                    return new AgentConnectStateNipoMessage(message);
                case "EI":
                    return new AgentEndInterviewNipoMessage(message);
                case "AW":
                    return new AgentConnectWatchNipoMessage(message);
                case "WE":
                    return new AgentEndWatchNipoMessage(message);
                case "SI":
                    return new AgentSetInterviewIdNipoMessage(message);
                case "RL":
                    return new AgentRemoteListenNipoMessage(message);
                case "EL":
                    return new AgentEndRemoteListenNipoMessage(message);
                case "KA":
                    return new KillAgentNipoMessage(message);
                case "GN":
                    return new GetTelephoneNumbersNipoMessage(message);
                case "SN":
                    return new TelephoneNumberNipoMessage(message);
                case "NB":
                    return new SendBackTelephoneNumberNipoMessage(message);
                // Returning null instead of throwing makes unknown messages pass silently.
                default:
                    return null;
            }
        }
    }
}
