/*
 * Turns each outgoing message object into its text form, ended with a carriage return, for the
 * next encoder in the DotNetty pipeline.
 */
using System.Collections.Generic;
using DotNetty.Codecs;
using DotNetty.Transport.Channels;

namespace wellevex.Netty.Nipo
{
    public class NipoEncoder : MessageToMessageEncoder<NipoMessageBase>
    {
        protected override void Encode(IChannelHandlerContext context, NipoMessageBase message, List<object> output)
        {
            object outputMessage = this.Encode(message);
            if (outputMessage != null)
            {
                output.Add(outputMessage);
            }
        }

        private object Encode(NipoMessageBase message)
        {
            // The carriage return marks the end of a message.
            return message.ToString() + "\r";
        }
    }
}
