/*
 * A wizard condition: a condition kind, a name and a parameter tree. GetDispNameWithCheck flattens
 * the tree to a depth that depends on the kind and reports each parameter's display name with its
 * value read as a boolean checkbox state. Clone copies the parameters so the copy can be edited
 * separately.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Serialization;
using System.Linq;

using IpPbx.Script.Model.Components.Parameters;
using System.ComponentModel.DataAnnotations;
using IpPbx.Script.Model.DataAnnotations;

namespace IpPbx.Script.Model.Components
{
    [Serializable()]
    public class WizardCondition
    {
        public enum EConditionType {NotSet, Situations, Calls, Times, Exceptions };
        [XmlElement("Conditiontype")]
        public EConditionType EType;
        [XmlElement("Name")]
        public string Name = string.Empty;
        [XmlArray("Conditionsparams")]
        [XmlArrayItem("Conditionparameter")]
        public Params ConditionParams;

        public WizardCondition()
        {
            EType = EConditionType.NotSet;
            ConditionParams = new Params();
        }

        public WizardCondition(EConditionType eType, string sName)
        {
            EType = eType;
            Name = sName;
            ConditionParams = new Params();
        }

        public Dictionary<string, bool> GetDispNameWithCheck()
        {
            Dictionary<string, bool> chkItems = new Dictionary<string, bool>();

            List<Param> plainParams = new List<Param>();

            // Situations flattens with no argument, Calls and Exceptions pass 1 and Times passes
            // 2. NotSet keeps the empty list, so the result is an empty dictionary.
            if (EType == EConditionType.Situations)
            {
                plainParams = ConditionParams.GetAllPlainParams();
            }
            else if (EType == EConditionType.Calls)
            {
                plainParams = ConditionParams.GetAllPlainParams(1);
            }
            else if (EType == EConditionType.Times)
            {
                plainParams = ConditionParams.GetAllPlainParams(2);
            }
            else if (EType == EConditionType.Exceptions)
            {
                plainParams = ConditionParams.GetAllPlainParams(1);
            }

            bool tmpResult;
            foreach (Param param in plainParams)
            {
                tmpResult = false;
                // bool.TryParse ignores case, so "True" gives true, while "1" or an empty value
                // gives false. Dictionary.Add throws ArgumentException if two flattened parameters
                // share a Disp.
                bool.TryParse(param.Value, out tmpResult);
                chkItems.Add(param.Disp, tmpResult);
            }
            return chkItems;
        }

        public Param GetConditionParamByDispName(string dispName)
        {
            // Only the top-level entries of ConditionParams are searched, not the flattened tree.
            // It returns null when no entry matches.
            return ConditionParams.FirstOrDefault(x => x.Disp == dispName);
        }

        /// <summary>
        /// Copy with its own clone of ConditionParams, so changes to the params stay in the copy.
        /// </summary>
        public WizardCondition Clone()
        {
            var clone = this.MemberwiseClone() as WizardCondition;
            clone.ConditionParams = ConditionParams.Clone();
            return clone;
        }
    }
}
