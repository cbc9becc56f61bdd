/*
 * Splits an incoming DotNetty byte stream into frames at a single delimiter character, reading the
 * stream two bytes per character. Each call scans from the reader index and returns the bytes
 * before the first delimiter as a new buffer, consuming the delimiter as well. A delimiter right
 * at the reader index is consumed without producing a frame.
 */
using DotNetty.Buffers;
using DotNetty.Codecs;
using DotNetty.Transport.Channels;
using System.Collections.Generic;
using System;

namespace wellevex.Netty.Nipo
{
    public class CharBasedFrameDecoder : ByteToMessageDecoder
    {
        private char delimiter;

        public CharBasedFrameDecoder(char delimiter)
        {
            this.delimiter = delimiter;
        }

        protected override void Decode(IChannelHandlerContext context, IByteBuffer input, List<object> output)
        {
            object decoded = Decode(context, input);
            if (decoded != null)
            {
                output.Add(decoded);
            }
        }

        protected object Decode(IChannelHandlerContext context, IByteBuffer input)
        {
            // we look for our delimiter char bytes
            // skip leading delimiters and wait for data
            // decode data
            byte[] destination = new byte[2];

            // Steps in two-byte units relative to ReaderIndex and stops once fewer than two bytes
            // remain. If no delimiter is found, nothing is consumed, and the same bytes are
            // scanned again on a later call.
            for (int i = input.ReaderIndex; i + 1 < input.WriterIndex; i += 2)
            {
                input.GetBytes(i, destination);
                // BitConverter uses the machine's byte order, so the incoming character bytes must
                // match it.
                char currentChar = BitConverter.ToChar(destination, 0);
                if (currentChar == this.delimiter)
                {
                    // Example: a delimiter found at bytes 6 and 7 past the reader index gives a
                    // 6-byte frame and moves the reader index 8 bytes forward.
                    int readableBytes = i - input.ReaderIndex;
                    if (readableBytes == 0)
                    {
                        input.SkipBytes(2);
                        return null;
                    }

                    IByteBuffer readBytes = input.ReadBytes(readableBytes);

                    // Skip.
                    input.SkipBytes(2);
                    return readBytes;
                }
            }

            return null;
        }
    }
}
