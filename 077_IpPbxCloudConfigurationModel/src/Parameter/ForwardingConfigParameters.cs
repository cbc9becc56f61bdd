/*
 * Holds three call forwarding rules, each with an enable flag and a target number: the default
 * rule, on busy, and on no answer, which also has a timeout.
 */
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public class ForwardingConfigParameters
    {
        public bool DefaultForwardingEnabled { get; set; }
        public string DefaultForwardingNumber { get; set; }

        public bool ForwardOnBusyEnabled { get; set; }
        public string ForwardOnBusyNumber { get; set; }

        public bool ForwardOnNoAnswerEnabled { get; set; }
        public string ForwardOnNoAnswerNumber { get; set; }
        public int ForwardOnNoAnswerTimeout { get; set; }
    }
}
