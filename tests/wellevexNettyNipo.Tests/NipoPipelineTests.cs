using System.Text;
using DotNetty.Buffers;
using DotNetty.Codecs;
using DotNetty.Transport.Channels.Embedded;
using wellevex.Netty.Nipo;
using Xunit;

namespace wellevexNettyNipo.Tests
{
    public class NipoPipelineTests
    {
        // The server's pipeline (NipoListener): CR frames of UTF-16 LE text, then the NIPO codec.
        private static EmbeddedChannel Channel()
        {
            var encoding = new UnicodeEncoding();
            return new EmbeddedChannel(new CharBasedFrameDecoder('\r'), new StringDecoder(encoding),
                new StringEncoder(encoding), new NipoDecoder(), new NipoEncoder());
        }

        [Fact]
        public void FramesDecodeToMessagesAndEncodeBack()
        {
            var channel = Channel();
            channel.WriteInbound(Unpooled.WrappedBuffer(Encoding.Unicode.GetBytes("AL CNcamp1!ANbob!DV201!TN\"0301 2\"!IN7!ID42\r\rAA CNcamp1!IN")));
            var logon = Assert.IsType<AgentLogonNipoMessage>(channel.ReadInbound<object>());
            Assert.Equal("camp1", logon.CampaignName);
            Assert.Equal("bob", logon.AgentName);
            Assert.Equal("0301 2", logon.AgentTelephoneNumber);
            Assert.Equal(7, logon.InterviewerNumberOfAgent);
            Assert.Equal(42, logon.MessageId);
            Assert.Null(logon.Location);
            // The second frame is incomplete until the carriage return arrives.
            Assert.Null(channel.ReadInbound<object>());
            channel.WriteInbound(Unpooled.WrappedBuffer(Encoding.Unicode.GetBytes("7\r")));
            Assert.IsType<AgentAvailableNipoMessage>(channel.ReadInbound<object>());

            channel.WriteOutbound(logon);
            var output = channel.ReadOutbound<IByteBuffer>();
            var text = output.ToString(Encoding.Unicode);
            Assert.EndsWith("\r", text);
            var again = new AgentLogonNipoMessage(text.TrimEnd('\r'));
            Assert.Equal(logon.ToString(), again.ToString());
        }

        [Fact]
        public void UnknownIdentifierIsDropped()
        {
            var channel = Channel();
            channel.WriteInbound(Unpooled.WrappedBuffer(Encoding.Unicode.GetBytes("ZZ whatever\r")));
            Assert.Null(channel.ReadInbound<object>());
        }
    }
}
