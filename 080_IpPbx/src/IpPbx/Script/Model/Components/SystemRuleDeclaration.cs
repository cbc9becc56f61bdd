/*
 * A rule declaration of the System kind, with three built-in instances created by CreateDefaults.
 * Display names and descriptions for those built-ins are read from static maps keyed by
 * InternalName. Any instance with a matching InternalName therefore shows the built-in resource
 * texts, and other instances fall back to the base class values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Properties;

namespace IpPbx.Script.Model.Components
{
    public class SystemRuleDeclaration : RuleDeclaration
    {
        /// <summary>
        /// Each map calls CreateDefaults during type initialisation and keys the text by
        /// InternalName. ToDictionary would throw on a repeated name, so the names in
        /// CreateDefaults must stay distinct.
        /// </summary>
        private static readonly Dictionary<string, Tuple<string,string>> _systemDisplayNames = CreateDefaults().Select(x=>new Tuple<string,string>(x.InternalName, x._displayName)).ToDictionary(x=>x.Item1);
        private static readonly Dictionary<string, Tuple<string, string>> _systemDesc = CreateDefaults().Select(x=>new Tuple<string,string>(x.InternalName,x._desc)).ToDictionary(x=>x.Item1);

        private string _desc = string.Empty;
        private string _displayName = string.Empty;

        public SystemRuleDeclaration()
        {
            this.EType = EType = RuleDeclarationType.System;
        }

        public override string Desc
        {
            get
            {
                Tuple<string,string> value;
                // An instance's own _desc field is never read here, only the map entry for its
                // InternalName. A null InternalName makes TryGetValue throw ArgumentNullException.
                if(_systemDesc.TryGetValue(this.InternalName,out value))
                {
                    return value.Item2;
                }

                return base.Desc;
            }
        }

        public override string DisplayName
        {
            get
            {
                Tuple<string,string> value;
                if(_systemDisplayNames.TryGetValue(this.InternalName,out value))
                {
                    return value.Item2;
                }

                return base.DisplayName;
            }
        }

        public override object Clone()
        {
            SystemRuleDeclaration decl = (SystemRuleDeclaration) base.Clone();

            return decl;
        }

        /// <summary>
        /// Each call returns a new list of three new declarations: unconditional, busy and delayed
        /// call forwarding. Display and description texts are taken from Resources.
        /// </summary>
        public static List<SystemRuleDeclaration> CreateDefaults()
        {
            List<SystemRuleDeclaration> defaults = new List<SystemRuleDeclaration>();

            SystemRuleDeclaration decl = new SystemRuleDeclaration();
            decl.InternalName = "UnconditionalCallForwarding";
            decl._displayName = Resources.IDS_SYSRULE_UnconditionalCallForwarding_DISP;
            decl._desc = Resources.IDS_SYSRULE_UnconditionalCallForwarding_DESC;
            decl.EType = RuleDeclarationType.System;
            defaults.Add(decl);

            decl = new SystemRuleDeclaration();
            decl.InternalName = "BusyCallForwarding";
            decl._displayName = Resources.IDS_SYSRULE_BusyCallForwarding_DISP;
            decl._desc = Resources.IDS_SYSRULE_BusyCallForwarding_DESC;
            decl.EType = RuleDeclarationType.System;
            defaults.Add(decl);

            decl = new SystemRuleDeclaration();
            decl.InternalName = "DelayCallForwarding";
            decl._displayName = Resources.IDS_SYSRULE_DelayCallForwarding_DISP;
            decl._desc = Resources.IDS_SYSRULE_DelayCallForwarding_DESC;
            decl.EType = RuleDeclarationType.System;
            defaults.Add(decl);

            return defaults;
        }
    }
}
