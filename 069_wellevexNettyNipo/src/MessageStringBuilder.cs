/*
 * Builds the text form of a message: a message identifier followed by parameters, each written as
 * "!", a two-letter parameter identifier and the value. Each message class here creates one with
 * its prefix, calls the Append overloads in the order the parameters should appear, then reads the
 * result with ToString. Null strings, null lists and null nullable values are skipped entirely,
 * while plain int and enum values are always written.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace wellevex.Netty.Nipo
{
    internal class MessageStringBuilder
    {
        private System.Text.StringBuilder stringBuilder;

        public MessageStringBuilder(string messageIdentifier)
        {
            // 100 is only the starting capacity; the buffer grows as needed.
            this.stringBuilder = new System.Text.StringBuilder(messageIdentifier, 100);
        }

        public void Append(string parameterIdentifier, string parameter)
        {
            // Only null is skipped: an empty string still writes "!" and the identifier with no
            // value.
            if (parameter == null)
            {
                return;
            }

            this.stringBuilder.Append("!");
            // The @ prefixes are C# verbatim identifier markers and do not change the values.
            this.stringBuilder.Append(@parameterIdentifier);
            this.stringBuilder.Append(@parameter);
        }

        /// <summary>
        /// Wraps the value in double quotes: ("TN", "123") appends !TN"123", and an empty string
        /// gives !TN"".
        /// </summary>
        public void AppendWithQuotes(string parameterIdentifier, string parameter)
        {
            if (parameter == null)
            {
                return;
            }

            stringBuilder.Append("!");
            stringBuilder.Append(parameterIdentifier);
            stringBuilder.Append("\"");
            stringBuilder.Append(parameter);
            stringBuilder.Append("\"");
        }

        /// <summary>
        /// Writes the identifier once per list entry, so ("XX", {"a", "b"}) appends !XX"a"!XX"b".
        /// An empty list adds nothing.
        /// </summary>
        public void AppendWithQuotes(string parameterIdentifier, List<string> parameters)
        {
            if(parameters == null)
            {
                return;
            }
            foreach (string parameter in parameters)
            {
                stringBuilder.Append("!");
                stringBuilder.Append(parameterIdentifier);
                stringBuilder.Append("\"");
                stringBuilder.Append(parameter);
                stringBuilder.Append("\"");
            }
        }
        /// <summary>
        /// This overload has no null case, so a value of 0 is written, as in !ID0.
        /// </summary>
        public void Append(string parameterIdentifier, int parameter)
        {
            this.stringBuilder.Append("!");
            this.stringBuilder.Append(@parameterIdentifier);
            this.stringBuilder.Append(@parameter);
        }

        public void Append(string parameterIdentifier, int? parameter)
        {
            if (parameter == null)
            {
                return;
            }

            this.stringBuilder.Append("!");
            this.stringBuilder.Append(@parameterIdentifier);
            this.stringBuilder.Append(@parameter);
        }

        /// <summary>
        /// This and the following enum overloads write the underlying integer value rather than the
        /// enum name.
        /// </summary>
        public void Append(string parameterIdentifier, NipoDialType parameter)
        {
            this.stringBuilder.Append("!");
            this.stringBuilder.Append(@parameterIdentifier);
            this.stringBuilder.Append((int) parameter);
        }

        public void Append(string parameterIdentifier, NipoDisconnectReportSettings parameter)
        {
            this.stringBuilder.Append("!");
            this.stringBuilder.Append(parameterIdentifier);
            this.stringBuilder.Append((int) parameter);
        }

        public void Append(string parameterIdentifier, NipoAgentConnectState parameter)
        {
            this.stringBuilder.Append("!");
            this.stringBuilder.Append(@parameterIdentifier);
            this.stringBuilder.Append((int) parameter);
        }

        public void Append(string parameterIdentifier, NipoSendingNumberBackReason parameter)
        {
            this.stringBuilder.Append("!");
            this.stringBuilder.Append(@parameterIdentifier);
            this.stringBuilder.Append((int) parameter);
        }

        public void Append(string parameterIdentifier, bool? parameter)
        {
            if (parameter == null)
            {
                return;
            }

            this.stringBuilder.Append("!");
            this.stringBuilder.Append(@parameterIdentifier);
            // Convert.ToInt32 maps true to 1 and false to 0, so a flag becomes, for example, !AV1.
            this.stringBuilder.Append(Convert.ToInt32(@parameter));
        }

        /// <summary>
        /// Returns the accumulated text; calling it does not reset the builder.
        /// </summary>
        public override string ToString()
        {
            return this.stringBuilder.ToString();
        }
    }
}
