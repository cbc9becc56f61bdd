/*
 * Represents an acknowledgement message whose text starts with "AC". It is either built from a
 * message id for sending or parsed from a received string. The parsing constructor checks the
 * two-letter prefix, splits the rest with the base class helpers and hands only the "ID" and "ER"
 * parameters to TryParseParameter. ToString rebuilds the text through MessageStringBuilder.
 */
using wellevex.Netty.Nipo;
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AcknowledgeNipoMessage : NipoMessageBase
    {
        //golbal parameters
        public int MessageId = 0;

        //optional output parameters
        public string ErrorText = null;

        //constructor for sending to cti-pbx
        public AcknowledgeNipoMessage(int messageId)
        {
            this.MessageId = messageId;
        }

        //parsing string
        public AcknowledgeNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new ArgumentNullException("Message string Acknowledg message was empty or null!");
            }
            // A one-character message makes Substring itself throw ArgumentOutOfRangeException,
            // the same exception type as a wrong prefix.
            if (!message.Substring(0, 2).Equals("AC"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> messageParameters = this.GetMessageParameters(message);
            foreach (string parameter in messageParameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                    case "ER":
                        TryParseParameter<string>(parameter, ref this.ErrorText);
                        break;
                }
            }
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AC");
            
            stringBuilder.Append("ID", MessageId);
            // ErrorText defaults to null and is then left out. With MessageId 7 and ErrorText
            // "busy" the result is AC!ID7!ER"busy".
            stringBuilder.AppendWithQuotes("ER", ErrorText);

            return stringBuilder.ToString();
        }
    }
}
