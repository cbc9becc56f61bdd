/*
 * Represents the "AF" message that reports the end of an agent's call. It carries the agent name,
 * whether the agent takes new calls, a result code and a message id. Instances come from the empty
 * constructor, the four-value constructor, or parsing text that must start with "AF". ToString
 * serialises the same four parameters in order.
 */
using System;
using System.Collections.Generic;

namespace wellevex.Netty.Nipo
{
    public class AgentCallFinishedNipoMessage : NipoMessageBase
    {

        //global parameters
        public string AgentName = "";
        /// <summary>
        /// Serialised through the bool? overload of MessageStringBuilder.Append, so true becomes 1
        /// and false becomes 0.
        /// </summary>
        public bool AgentIsAvialableForNewCalls = false;
        public int OdinResultCode = 0;
        public int MessageId = 0;

        public AgentCallFinishedNipoMessage()
        { }

        //parsing string message
        public AgentCallFinishedNipoMessage(string message)
        {
            if (string.IsNullOrEmpty(message))
            {
                throw new System.ArgumentNullException("Message string for Agent Call Finished message was empty or null!");
            }
            if (!message.Substring(0, 2).Equals("AF"))
            {
                throw new ArgumentOutOfRangeException("Message starts with wrong message identifier!");
            }

            List<string> messageParameters = this.GetMessageParameters(message);
            foreach (string parameter in messageParameters)
            {
                switch (GetParameterIdentifier(parameter))
                {
                    case "AN":
                        TryParseParameter<string>(parameter, ref this.AgentName);
                        break;
                    case "AV":
                        // The generic type is inferred as bool from the ref argument.
                        TryParseParameter(parameter, ref this.AgentIsAvialableForNewCalls);
                        break;
                    case "RC":
                        TryParseParameter<int>(parameter, ref this.OdinResultCode);
                        break;
                    case "ID":
                        TryParseParameter<int>(parameter, ref this.MessageId);
                        break;
                }
            }
        }

        public AgentCallFinishedNipoMessage(string agentName, bool agentIsAvialableForNewCalls, int odinResultCode, int messageId)
        {
            AgentName = agentName;
            AgentIsAvialableForNewCalls = agentIsAvialableForNewCalls;
            OdinResultCode = odinResultCode;
            MessageId = messageId;
        }

        public override string ToString()
        {
            MessageStringBuilder stringBuilder = new MessageStringBuilder("AF");

            stringBuilder.Append("AN", AgentName);
            // Among the builder's overloads, a bool converts implicitly only to bool?, so this
            // call picks that overload and writes an integer. Example: ("a", true, 3, 5) yields
            // AF!ANa!AV1!RC3!ID5.
            stringBuilder.Append("AV", this.AgentIsAvialableForNewCalls);
            stringBuilder.Append("RC", OdinResultCode);
            stringBuilder.Append("ID", MessageId);

            return stringBuilder.ToString();
        }
    }
}
