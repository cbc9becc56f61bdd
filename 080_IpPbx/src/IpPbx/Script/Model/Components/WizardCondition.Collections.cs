/*
 * Collections of wizard conditions and rule declarations; each collection can produce a copy whose
 * items are individual clones of the originals. CreateDefaults appends the four standard condition
 * groups in a fixed order, each seeded with a clone of the matching condition template on
 * WizardRuleDeclaration.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.Script.Model.Components
{
    [Serializable]
    public class WizardConditions : List<WizardCondition>
    {
        public WizardConditions()
        {
        }

        internal WizardConditions(int count)
            : base(count)
        {
        }

        public WizardConditions Clone()
        {
            // Capacity is preset to the current count, and items are cloned one by one in order.
            var clone = new WizardConditions(this.Count);
            this.ForEach(item => clone.Add(item.Clone()));
            return clone;
        }

        /// <summary>
        /// Appends without clearing first, so calling it on a filled list adds a second set of
        /// four; the order is Situations, Calls, Times, Exceptions.
        /// </summary>
        public void CreateDefaults()
        {
            // Each condition gets a clone of the static template, not the shared template object
            // itself.
            this.Add(new WizardCondition
            {
                Name = "Situations",
                EType = Components.WizardCondition.EConditionType.Situations,
                ConditionParams = Components.WizardRuleDeclaration.SituationConditions.Clone(),
            });
            this.Add(new WizardCondition
            {
                Name = "Calls",
                EType = Components.WizardCondition.EConditionType.Calls,
                ConditionParams = Components.WizardRuleDeclaration.CallConditions.Clone(),
            });
            this.Add(new WizardCondition
            {
                Name = "Times",
                EType = Components.WizardCondition.EConditionType.Times,
                ConditionParams = Components.WizardRuleDeclaration.TimeConditions.Clone(),
            });
            this.Add(new WizardCondition
            {
                Name = "Exceptions",
                EType = Components.WizardCondition.EConditionType.Exceptions,
                ConditionParams = Components.WizardRuleDeclaration.ExceptionConditions.Clone(),
            });
        }
    }

    [Serializable]
    public class WizardRuleDeclarations : List<WizardRuleDeclaration>
    {
        public WizardRuleDeclarations()
        {
        }

        internal WizardRuleDeclarations(int count)
            : base(count)
        {
        }

        public WizardRuleDeclarations Clone()
        {
            var clone = new WizardRuleDeclarations(this.Count);
            // The as cast narrows Clone's result to WizardRuleDeclaration; a result of any other
            // type would be added as null.
            this.ForEach(item => clone.Add(item.Clone() as WizardRuleDeclaration));
            return clone;
        }
    }
}
