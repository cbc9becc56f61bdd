/*
 * A named, ordered group of action invocations used as one wizard step sequence, with lookups by
 * name or display name. WizardActionSequences is a list of these whose Clone copies every sequence
 * and its invocations.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components
{
    [Serializable()]
    public class WizardActionSequence
    {
        [XmlAttribute("InternalName")]
        public String InternalName;
        [XmlAttribute("DisplayName")]
        public String DisplayName;
        [XmlArray("ActionInvocations")]
        [XmlArrayItem("ActionInvocation")]
        public ActionInvocations ActionInvocations;

        public WizardActionSequence()
        {
            InternalName = string.Empty;
            DisplayName = string.Empty;
            ActionInvocations = new ActionInvocations();
        }

        public WizardActionSequence Clone()
        {
            WizardActionSequence clone = this.MemberwiseClone() as WizardActionSequence;
            if (clone != null)
            {
                // The copy gets its own invocation collection. The names are immutable strings and
                // can be shared.
                clone.ActionInvocations = this.ActionInvocations.Clone();
            }
            return clone;
        }

        public ActionInvocation FindActionByDispName(string name)
        {
            // Exact, case-sensitive comparison. It returns the first match or null when none
            // exists.
            return ActionInvocations.FirstOrDefault(x => x.Disp == name);
        }

        public ActionInvocation FindActionByName(string name)
        {
            return ActionInvocations.FirstOrDefault(x => x.Name == name);
        }
    }

    [Serializable()]
    public class WizardActionSequences : List<WizardActionSequence>
    {
        public WizardActionSequences()
        {
        }

        internal WizardActionSequences(Int32 count) :
            base(count)
        {
        }

        public WizardActionSequences Clone()
        {
            // The capacity is preset to Count, and each sequence is cloned in order.
            WizardActionSequences clone = new WizardActionSequences(Count);

            this.ForEach(delegate(WizardActionSequence item)
            {
                clone.Add(item.Clone());
            });

            return clone;
        }
    }
}
