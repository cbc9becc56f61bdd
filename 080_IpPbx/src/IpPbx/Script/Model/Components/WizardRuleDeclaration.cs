/*
 * A rule declaration of the wizard kind, serialized as XML, that adds a list of wizard conditions
 * and the name of an action sequence to the base rule. The four static parameter lists come from
 * ConditionTypeDefaults when the type is first used and are shared by every instance.
 */
using IpPbx.Script.Model.Components.Parameters;
using System;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;
using IpPbx.Script.Model.Defaults;

namespace IpPbx.Script.Model.Components
{
	[Serializable]
	public class WizardRuleDeclaration : RuleDeclaration
	{
        /// <summary>
        /// These are public, mutable static fields, so a change made through one rule is seen by
        /// all rules.
        /// </summary>
        public static Params SituationConditions = ConditionTypeDefaults.CreateParameterListForSituationConditions();
        public static Params TimeConditions = ConditionTypeDefaults.CreateParameterListForTimeConditions();
        public static Params CallConditions = ConditionTypeDefaults.CreateParameterListForCallConditions();
        public static Params ExceptionConditions = ConditionTypeDefaults.CreateParameterListForExceptionConditions();

        [XmlArray("WizardConditions")]
		[XmlArrayItem("WizardCondition")]
		public WizardConditions WizardConditions;

		[XmlElement("WizardActionSequence")]
		public string WizardActionSequence;

        /// <summary>
        /// The wizard kind is fixed here, and the condition list starts empty rather than null.
        /// </summary>
        public WizardRuleDeclaration()
		{
			this.WizardActionSequence = "";
			this.WizardConditions = new WizardConditions();
			this.ParamList = new Params();
			this.EType = RuleDeclarationType.Wizard;
		}

		/// <summary>
		/// The conditions are replaced by their own Clone, so adding or removing a condition on the
		/// copy leaves the original's list alone.
		/// </summary>
		public override object Clone()
		{
			var nrd = (WizardRuleDeclaration)base.Clone();
			nrd.WizardConditions = WizardConditions.Clone();

			return nrd;
		}

		/// <summary>
		/// Only the first condition of the given type is returned, or null if there is none.
		/// </summary>
		public WizardCondition GetConditionByType(WizardCondition.EConditionType eType)
		{
			return WizardConditions.FirstOrDefault(x => x.EType == eType);
		}

        /// <summary>
        /// The name comparison is exact and case-sensitive, unlike the name lookups in Actions.
        /// </summary>
        public WizardCondition GetConditionByName(String internalname)
        {
            return WizardConditions.FirstOrDefault(x => x.Name == internalname);
        }
    }
}
