/*
 * Describes one action call in a script: a name, a display name, two description texts, a typed
 * action kind and a parameter list. The object is built either empty as a system function or from
 * a GseScript whose scheme type is Action. Editors then push new parameter values in by position
 * (SetParams) or by key (SetParamsValues), with each value checked against an IValidationContext.
 * The Is* methods classify the call by its ActionType. Clone and AddDescription hand the object on
 * with its own copy of the parameters, or as one line of a Description.
 */
using IpPbx.Script.Model.Components.Descriptions;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components
{
    [Serializable()]
    public class ActionInvocation : IDescription
    {
        /// <summary>
        /// Every string starts empty and ParamList starts as an empty Params, so later code can
        /// read Count and the texts without null checks.
        /// </summary>
        public ActionInvocation()
        {
            Name = string.Empty;
            Disp = string.Empty;
            Desc = string.Empty;
            Desc2 = string.Empty;
            ParamList = new IpPbx.Script.Model.Components.Parameters.Params();
            ActionType = EActionType.SystemFunction;
        }

        /// <summary>
        /// Throws ArgumentException unless the script's SchemeType is Action. The script's single
        /// Description fills both Desc and Desc2, and the parameter list comes from
        /// script.GetScriptParameterList().
        /// </summary>
        public ActionInvocation(GseScript script)
        {
            if (script.SchemeType != ESchemeType.Action)
            {
                throw new ArgumentException("GseScript is not an action");
            }
            Name = script.Name;
            Disp = script.DisplayName;
            Desc = script.Description;
            Desc2 = script.Description;
            ParamList = script.GetScriptParameterList();
            ActionType = EActionType.SystemAction;
        }

        [XmlAttribute("Name")]
        public string Name
        {
            get;
            set;
        }

        [XmlAttribute("Disp")]
        public string Disp
        {
            get;
            set;
        }

        /// <summary>
        /// Desc and Desc2 carry no XmlAttribute, so XmlSerializer writes them as child elements
        /// rather than attributes.
        /// </summary>
        public string Desc
        {
            get;
            set;
        }

        public string Desc2
        {
            get;
            set;
        }

        [XmlAttribute("ActionType")]
        public EActionType ActionType
        {
            get;
            set;
        }

        [XmlElement("Param")]
        public IpPbx.Script.Model.Components.Parameters.Params ParamList
        {
            get;
            set;
        }

        /// <summary>
        /// 安装编辑界面处理程序修改参数的值
        /// </summary>
        /// <param name="StrParams"></param>
        /// <returns></returns>
        public bool SetParams(List<string> StrParams, IValidationContext validationcontext)
        {

            // Returns false before touching anything if either list is empty, the counts differ or
            // the context is null. For example, three parameters with two strings give false at
            // once.
            if (StrParams.Count == 0 || ParamList.Count == 0 || StrParams.Count != ParamList.Count
                || validationcontext == null)
            {
                return false;
            }

            bool bSucceed = true;

            //绑定修改参数
            for (int i = 0; i < ParamList.Count; ++i)
            {
                // Values are matched to parameters by index. The loop stops at the first value
                // that fails validation and returns false, and assignments already made to earlier
                // parameters are not undone.
                if (!ParamList[i].ValidateAndSetValue(validationcontext, StrParams[i]).Succeeded)
                {
                    bSucceed = false;

                    break;
                }

            }

            return bSucceed;

        }

        /// <summary>
        /// Set the Paramete value by Disp name replacement
        /// </summary>
        /// <param name="paravalueDictionary"></param>
        /// <returns></returns>
        public bool SetParamsValues(Dictionary<string, string> paravalueDictionary, IValidationContext validataContext)
        {
            // Same guards as SetParams: the dictionary must hold exactly as many entries as
            // ParamList, and the context must not be null.
            if (paravalueDictionary.Count == 0 || ParamList.Count == 0 || paravalueDictionary.Count != ParamList.Count
               || validataContext == null)
            {
                return false;
            }

            bool bSucceed = true;

            foreach (var para in paravalueDictionary)
            {
                // ParamList.SetParamValue finds the target from the key. Entries are applied in
                // the dictionary's enumeration order, and processing stops at the first failed
                // result.
                var res=ParamList.SetParamValue(validataContext, para.Key, para.Value);
                if (!res.Succeeded)
                {
                    bSucceed = false;

                    break;
                }
            }

            return bSucceed;
        }

        /// <summary>
        /// 是否系统动作
        /// </summary>
        /// <returns></returns>
        public bool IsSystemAction()
        {
            // SystemAction and UserDefaultAction count as both system and GSE actions.
            // SystemFunction is only system, UserAction is only GSE, and WizardActionSequence is
            // neither.
            return (ActionType == EActionType.SystemFunction
                || ActionType == EActionType.SystemAction
                || ActionType == EActionType.UserDefaultAction);
        }


        /// <summary>
        /// 是不是向导动作序列
        /// </summary>
        /// <returns></returns>
        public bool IsWizardAction()
        {
            return (ActionType == EActionType.WizardActionSequence);
        }

        /// <summary>
        /// Gse脚本动作（不含系统函数）
        /// </summary>
        /// <returns></returns>
        public bool IsGseAction()
        {
            return (ActionType == EActionType.SystemAction
                || ActionType == EActionType.UserDefaultAction
                || ActionType == EActionType.UserAction);
        }

        public bool IsUserGseAction()
        {
            return (ActionType == EActionType.UserAction);
        }

        public bool IsSystemGseAction()
        {
            return (ActionType == EActionType.SystemAction );
        }

        public bool IsUserDefaultGseAction()
        {
            return (ActionType == EActionType.UserDefaultAction );
        }


        /// <summary>
        /// MemberwiseClone shares the strings and copies the enum, and ParamList is then replaced
        /// so that edits to the copy's parameters do not reach this object.
        /// </summary>
        public ActionInvocation Clone()
        {
            ActionInvocation invocation = this.MemberwiseClone() as ActionInvocation;
            if (invocation != null)
            {
                invocation.ParamList = this.ParamList.Clone();
            }

            return invocation;
        }

        public void AddDescription(Description description)
        {
            // Adds exactly one line to description.Lines, built from the parameters together with
            // Desc and Desc2.
            description.Lines.Add(Description.GetDescriptionLine(this.ParamList, this.Desc, this.Desc2));
        }
    }
}
