/*
 * Rule declaration that is serialized to XML. Three subtypes are registered through XmlInclude so
 * that the serializer can write and read them through the base type. EType records the kind, and
 * the IsSystemRule, IsGSERule and IsWizardRule checks just compare it. GSERuleDeclaration fills
 * its fields from a GseScript.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using IpPbx.Script.Model.Components.Parameters;

namespace IpPbx.Script.Model.Components
{
    [Serializable]
    [XmlInclude(typeof(SystemRuleDeclaration))]
    [XmlInclude(typeof(GSERuleDeclaration))]
    [XmlInclude(typeof(WizardRuleDeclaration))]
    public class RuleDeclaration
    {
        public RuleDeclaration()
        {
            DisplayName = string.Empty;
            Desc = string.Empty;
        }
       

        #region Properties

        /// <summary>
        /// The base constructor never sets this field, so it holds the enum default unless a
        /// subtype constructor assigns it.
        /// </summary>
        [XmlAttribute] public RuleDeclarationType EType;

        [XmlAttribute] public bool IsSkipNextRules;

        /// <summary>
        /// Without an XmlAttribute this public field is written as a child element.
        /// </summary>
        public bool Draft;

        [XmlAttribute]
        public virtual string DisplayName { get; set; }

        public virtual string Desc { get; set; }

        [XmlAttribute] public string InternalName = string.Empty;

        /// <summary>
        /// Written as a "ParamList" wrapper element with one "Param" element per entry.
        /// </summary>
        [XmlArray("ParamList")]
        [XmlArrayItem("Param")]
        public Params ParamList = new Params();

        #endregion

        #region Methods

        public bool IsSystemRule()
        {
            return EType == RuleDeclarationType.System;
        }

        public bool IsGSERule()
        {
            return EType == RuleDeclarationType.GSE;
        }

        public bool IsWizardRule()
        {
            return EType == RuleDeclarationType.Wizard;
        }

        public virtual object Clone()
        {
            // The copy is shallow, so it shares ParamList with the original.
            return MemberwiseClone();
        }

        #endregion
    }

    public class GSERuleDeclaration : RuleDeclaration
    {
        public GSERuleDeclaration()
        {
            EType = RuleDeclarationType.GSE;
        }

        public GSERuleDeclaration(GseScript script)
        {
            EType = RuleDeclarationType.GSE;
            InternalName = script.Name;
            DisplayName = script.DisplayName;
            // Draft is only ever raised to true here; a non-draft script leaves the field at its
            // default of false.
            if (script.Draft)
            {
                Draft = true;
            }
            Desc = script.Description;
            // The script's list replaces the empty list that the field initializer created.
            ParamList = script.GetScriptParameterList();
        }
    }
}
