/*
 * Turns description templates into display text by replacing each placeholder with a parameter's
 * value, usually in single quotes. A value beginning with '=' that names a known function shows
 * the function's selection-list name instead, and a ParamType shows its value's description text.
 * Placeholders are found by case-insensitive search for '%name' (action params), '%name%' (script
 * variables) or '%name=<dummy>' (condition sub-params). Their offsets are collected in a
 * SortedList so they are emitted in text order. When the marker characters are non-zero,
 * beginName…endName wraps an identifier such as 'ACTION:' plus a name, and beginLink…endLink wraps
 * the substituted part. GetWizardRuleDescription chains its condition sections through
 * GetConditionDescription with a shared ref first-entry flag, while GetDescriptionLine returns
 * Link records instead of markers.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Properties;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Model.Components.Descriptions
{
    /// <summary>
    /// Holds a list of DescriptionLine objects; every builder method is static and works only on
    /// its arguments, not on this list.
    /// </summary>
    public class Description
    {
        /// <summary>
        /// Cut-off for GetWizardRuleDescription: each value names the last section written, so
        /// eDescLimitCalls writes Situations and Calls only, eDescLimitExceptions writes every
        /// condition section but not the action-sequence sentence, and eDescNoLimit writes
        /// everything.
        /// </summary>
        public enum EDescLimit
        {
            eDescNoLimit = 0,
            eDescLimitSituations = 1,
            eDescLimitCalls = 2,
            eDescLimitTimes = 3,
            eDescLimitExceptions = 4
        }

        private readonly List<DescriptionLine> _lines = new List<DescriptionLine>();

        public void Clear()
        {
            _lines.Clear();
        }

        public List<DescriptionLine> Lines
        {
            get { return _lines; }
        }

        /// <summary>
        /// Each line is added with AppendLine, so every line, the last included, ends with
        /// Environment.NewLine; an empty list yields an empty string.
        /// </summary>
        public string Text
        {
            get
            {
                StringBuilder sb = new StringBuilder();
                _lines.ForEach(x=>sb.AppendLine(x.Text));
                return sb.ToString();
            }
        }

        /// <summary>
        /// Builds a DescriptionLine by replacing every '%name' token of the template with the
        /// quoted display value and recording a Link for each. Example: template 'Call %Number now'
        /// with Number = 123 gives Text "Call '123' now" and one link with StartPos 5 and Length 5,
        /// because the quotes count. If no token is found, or every found parameter has an empty
        /// value, the result is just the empty-list text with no links.
        /// </summary>
        public static DescriptionLine GetDescriptionLine(Params paramList, string descriptionForEmptyParamterList, string descriptionForFilledParameterList )
        {
            SortedList<int, Param> positions = new SortedList<int, Param>();

            // With no filled-list template, an empty-list text that itself contains '%' serves as
            // the template; descriptionForEmptyParamterList must then be non-null, or Contains
            // throws.
            if (String.IsNullOrEmpty(descriptionForFilledParameterList) && descriptionForEmptyParamterList.Contains("%"))
            {
                descriptionForFilledParameterList = descriptionForEmptyParamterList;
            }

            // Every occurrence of each parameter's token is recorded by offset. The search is a
            // case-insensitive prefix match, so a name that begins another name (%A inside %AB) is
            // found at the same offset, and SortedList.Add throws ArgumentException on that
            // duplicate key.
            foreach (Param param in paramList.GetAllPlainParams())
            {
                string paramToken = String.Format("%{0}", param.Name);
                int lastPos = 0;
                int pos = -1;
                do
                {
                    // A null template gives -1 here, so nothing is recorded for it.
                    pos = descriptionForFilledParameterList == null ? -1 : descriptionForFilledParameterList.IndexOf(paramToken, lastPos, StringComparison.OrdinalIgnoreCase);
                    if (pos >= 0)
                    {
                        positions.Add(pos, param);
                        // Searching resumes after the token, so repeated tokens are each recorded.
                        lastPos = pos + paramToken.Length;
                    }
                } while (pos >= 0);
            }

            // All is true on an empty collection, so a template with no tokens counts as empty and
            // falls through to the plain empty-list line.
            bool bIsEmptyParamList = positions.Values.All(x => (String.IsNullOrEmpty(x.Value)));

            if (!bIsEmptyParamList && !String.IsNullOrEmpty(descriptionForFilledParameterList))
            {
                DescriptionLine descriptionLine = new DescriptionLine();

                string descriptionText = descriptionForFilledParameterList;
                // Positions run in ascending offset and ReplaceFirstOccurrance replaces the first
                // remaining token. Earlier tokens are already replaced, so startPos, taken just
                // before each replacement, is the token's offset in the text built so far, and
                // later replacements cannot shift it.
                foreach (var position in positions)
                {
                    string from = String.Format("%{0}", position.Value.Name);
                    string toText = String.Format("'{0}'", position.Value.Value);
                    string magicValue;
                    // Display value precedence: a function's selection-list name for '=' values,
                    // else the ParamType description text, else the raw Value.
                    if (GetMagicValue(position.Value.Value, out magicValue))
                    {
                        toText = String.Format("'{0}'", magicValue);
                    }
                    else
                    {
                        ParamType param = position.Value as ParamType;
                        if (param != null)
                        {
                            toText = String.Format("'{0}'", param.ParamValue.GetDescriptionTextRepresentation());
                        }
                    }
                    int startPos = descriptionText.IndexOf(from, StringComparison.OrdinalIgnoreCase);
                    descriptionText = descriptionText.ReplaceFirstOccurrance(from, toText);

                    descriptionLine.Links.Add(new Link()
                        {
                            StartPos = startPos,
                            Length = toText.Length,
                            Param = position.Value
                        });
                }
                // Any leftover '%' characters are dropped from the displayed text, and each link
                // start moves back by the ones removed before it.
                foreach (Link link in descriptionLine.Links)
                {
                    // Substring(0, StartPos) covers inserted values too, so a '%' inside an
                    // earlier value also moves this link back by one.
                    link.StartPos -= descriptionText.Substring(0, link.StartPos).Count(c => c == '%');
                }
                descriptionLine.Text = descriptionText.Replace("%", "");
                return descriptionLine;
            }
            // The fallback keeps the empty-list text verbatim with no links, including any '%'
            // characters it holds.
            return new DescriptionLine()
                {
                    Text = descriptionForEmptyParamterList
                };
        }

        /// <summary>
        /// Treats a string beginning with '=' as a function reference and looks the rest up in the
        /// static default validation context's functions. On a hit, value receives that function's
        /// SelectionListName and the method returns true. Null, strings without a leading '=', and
        /// unknown names return false with value set to the empty string.
        /// </summary>
        public static bool GetMagicValue(string paramName, out string value)
        {
            value = string.Empty;
            if (paramName != null && paramName.StartsWith("="))
            {
                IValidationContext context = ValidationContext.StaticDefaultValidationContext;
                FunctionDeclaration functionDeclaration = context.Functions.FindByName(paramName.Substring(1));
                if (functionDeclaration != null)
                {
                    value = functionDeclaration.SelectionListName;
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Renders the filled-list template as one string, replacing each '%name' with the display
        /// value. When all four marker characters are set, a non-empty actionName adds a beginName
        /// + 'ACTION:' + actionName + endName header, and a single link span runs from the first
        /// value to the last. Example with markers { } &lt; &gt;, actionName Dial, template 'Dial
        /// %Number' and Number = 123: "&lt;ACTION:Dial&gt;Dial {'123'}".
        /// </summary>
        public static string GetDescriptionWithParams(
            string actionName,
            Params paramList, 
            string descriptionForFilledParameterList, 
            char beginLink, char endLink, 
            char beginName, char endName)
        {
            StringBuilder sb = new StringBuilder();
            SortedList<int, Param> positions = new SortedList<int, Param>();
            bool bActionNameSet = false;

            // A null template returns an empty string, and a null paramList returns the template
            // unchanged; neither case gets the ACTION header.
            if (null == descriptionForFilledParameterList)
            {
                return "";
            }

            string strDesc = (String)descriptionForFilledParameterList.Clone();
            strDesc.Trim();

            if (null == paramList)
            {
                sb.Append(strDesc);
                return sb.ToString();
            }

            // A zero character disables the markers, and all four must be non-zero for any of them
            // to be written.
            if (beginLink != 0 && endLink != 0 && beginName != 0 && endName != 0)
            {
                bActionNameSet = true;

                if (!String.IsNullOrEmpty(actionName))
                {
                    sb.Append(beginName);
                    sb.Append("ACTION:");
                    sb.Append(actionName);
                    sb.Append(endName);
                }
            }

            // Offsets are collected as in GetDescriptionLine, so the same duplicate-key exception
            // applies.
            foreach(Param param in paramList.GetAllPlainParams())
            {
                string toCheck = String.Format("%{0}", param.Name);
                int lastPos = 0;
                int pos = -1;
                do
                {
                    pos = strDesc.IndexOf(toCheck, lastPos, StringComparison.OrdinalIgnoreCase);
                    if (pos>=0)
                    {
                        positions.Add(pos, param);
                        lastPos = pos + toCheck.Length;
                    }
                }while(pos>=0);
            }
            
            int iFrom = 0;
            for (int i = 0; i < positions.Count; i++)
            {
                int pos = positions.Keys[i];
                Param param = positions.Values[i];

                // Copies the literal text between the end of the previous token and this one.
                sb.Append(strDesc.Substring(iFrom, pos-iFrom));

                if (bActionNameSet && i == 0)
                {
                    sb.Append(beginLink);
                }

                // Value text follows the same precedence as in GetDescriptionLine.
                string paramText = String.Format("'{0}'", param.Value);

                string magicValue;
                if (GetMagicValue(param.Value, out magicValue))
                {
                    paramText = String.Format("'{0}'", magicValue);
                }
                else
                {
                    ParamType paramType = param as ParamType;
                    if (paramType != null)
                    {
                        paramText = String.Format("'{0}'", paramType.ParamValue.GetDescriptionTextRepresentation());
                    } 
                }

                sb.Append(paramText);

                // The link closes only after the last value, so literal text between tokens falls
                // inside the span.
                if (bActionNameSet && i == positions.Count-1)
                {
                    sb.Append(endLink);
                }
                // Skips '%' plus the name, i.e. 1 + Name.Length characters; in the Dial example
                // iFrom = 5 + 1 + 6 = 12, the end of the template.
                iFrom = pos + 1 + param.Name.Length;
            }

            // Appends the text after the last token, or the whole template when no token matched.
            if (iFrom < strDesc.Length)
            {
                sb.Append(strDesc.Substring(iFrom));
            }

            return sb.ToString();
        }

        /// <summary>
        /// Renders the empty-list template, treating the span from the first '[' to the last ']' as
        /// the link. Text before '[' is copied, both bracket kinds become single quotes, and
        /// beginLink and endLink go around the span. The copied span stops before the last ']', so
        /// that closing quote lands after endLink. Example: 'Play [Hello] now' with { } gives "Play
        /// {'Hello}' now". Without an ordered bracket pair, the template is copied unchanged, and
        /// the ACTION header is written as in GetDescriptionWithParams.
        /// </summary>
        public static string GetDescriptionWithoutParams(
            string actionName, 
            string descriptionForEmptyParamterList, 
            char beginLink, char endLink, 
            char beginName, char endName)
        {
            StringBuilder sb = new StringBuilder();
            bool bActionNameSet = false;

            // A null template gives an empty string without the header.
            if (null == descriptionForEmptyParamterList)
            {
                return sb.ToString();
            }

            string strDesc = (String)descriptionForEmptyParamterList.Clone();
            strDesc.Trim();

            if (beginLink != 0 && endLink != 0 && beginName != 0 && endName != 0)
            {
                bActionNameSet = true;
                
                if (!String.IsNullOrEmpty(actionName))
                {
                    sb.Append(beginName);
                    sb.Append("ACTION:");
                    sb.Append(actionName);
                    sb.Append(endName);
                }
            }

            int iFirst = strDesc.IndexOf('[');
            int iLast = strDesc.LastIndexOf(']');

            if (iFirst >= 0 && iLast >= 0 && iFirst < iLast)
            {
                sb.Append(strDesc.Substring(0, iFirst));
                if (bActionNameSet)
                {
                    sb.Append(beginLink);
                }
                // The swap happens after the prefix is copied and is character for character, so
                // iFirst and iLast still index the same places.
                strDesc = strDesc.Replace('[', '\'');
                strDesc = strDesc.Replace(']', '\'');

                sb.Append(strDesc.Substring(iFirst, iLast - iFirst));
                if (bActionNameSet)
                {
                    sb.Append(endLink);
                }
                if (iLast < (strDesc.Length))
                {
                    sb.Append(strDesc.Substring(iLast));
                }
            }
            else
            {
                sb.Append(strDesc);
            }
            return sb.ToString();
        }

        /// <summary>
        /// Renders a multi-line template whose placeholders are script variables written '%name%',
        /// handling each line separately. Every token gets its own link span. A line's variable
        /// names are joined as '|a|b' into a per-line header beginName + actionName + '|a|b' +
        /// endName, with no 'ACTION:' prefix. Every output line, the last included, ends with '\n'.
        /// Unlike the other builders, '=' values are not resolved as functions here.
        /// </summary>
        public static string GetGSEDescriptionWithParams(
            string actionName, 
            Params paramList, 
            List<ScriptVariableDeclaration> scriptParams, 
            string descriptionWithParameterList, 
            char beginLink, char endLink, 
            char beginName, char endName)
        {
            StringBuilder sb = new StringBuilder();
            bool bActionNameSet = false;
            SortedList<int, ScriptVariableDeclaration> positions = new SortedList<int, ScriptVariableDeclaration>();

            if (null == descriptionWithParameterList)
            {
                return sb.ToString();
            }

            string strDesc = (String)descriptionWithParameterList.Clone();
            strDesc.Trim();

            strDesc = strDesc.Replace("%%", "%");      // need for texts like 100%
            strDesc = strDesc.Replace("\r\n", "\n");   // macro values are picked by \n character

            // A null scriptParams returns the normalised text with no headers.
            if (null == scriptParams)
            {
                sb.Append(strDesc);
                return sb.ToString();
            }

            if (beginLink != 0 && endLink != 0 && beginName != 0 && endName != 0)
            {
                bActionNameSet = true;
            }

            // Thanks to the CRLF normalisation, no line keeps a '\r'. A template ending in a
            // newline yields a final empty line, which still outputs its own '\n' and, with
            // markers, a header listing no variables.
            string[] lines = strDesc.Split('\n');

            foreach (var line in lines)
            {
                var sbDescString = new StringBuilder();
                var sbMacroKeyString = new StringBuilder();
                // positions is reused for every line and its offsets are relative to the current
                // line, so it is cleared first.
                positions.Clear();

                foreach(ScriptVariableDeclaration scriptparam in scriptParams)
                {
                    // The closing '%' stops one name from matching as a prefix of another, but a
                    // variable listed twice in scriptParams still hits a duplicate key in Add.
                    string toCheck = string.Format("%{0}%", scriptparam.Name);
                    int lastPos = 0;
                    int pos = -1;
                    do
                    {
                        pos = line.IndexOf(toCheck, lastPos, StringComparison.OrdinalIgnoreCase);
                        if (pos >= 0)
                        {
                            positions.Add(pos, scriptparam);
                            lastPos = pos + toCheck.Length;
                        }
                    } while (pos >= 0);
                }
            
                int iFrom = 0;
                for (int i = 0; i < positions.Count; i++)
                {
                    int pos = positions.Keys[i];
                    ScriptVariableDeclaration pScriptVariable = positions.Values[i];

                    sbDescString.Append(line.Substring(iFrom, pos-iFrom));

                    // The macro key lists the variables in text order, one '|' before each name,
                    // repeats included.
                    sbMacroKeyString.Append('|');
                    sbMacroKeyString.Append(pScriptVariable.Name);
                    
                    if (bActionNameSet)
                    {
                        sbDescString.Append(beginLink);
                    }

                    // A matching param shows its ParamType description text or else its quoted
                    // Value; a variable with no matching param, or with no paramList, shows its
                    // ParameterName unquoted.
                    if (paramList != null)
                    {
                        var param = paramList.FindParam(pScriptVariable.Name);
                        if (param != null)
                        {
                            string paramText = String.Format("'{0}'", param.Value);
                            ParamType paramType = param as ParamType;
                            if (paramType != null)
                            {
                                paramText = String.Format("'{0}'", paramType.ParamValue.GetDescriptionTextRepresentation());
                            }
                            sbDescString.Append(paramText);
                        }
                        else
                        {
                            sbDescString.Append(pScriptVariable.ParameterName);
                        }
                    }
                    else
                    {
                        sbDescString.Append(pScriptVariable.ParameterName);
                    }

                    if (bActionNameSet)
                    {
                        sbDescString.Append(endLink);
                    }
                    // Skips both '%' and the name, i.e. 2 + Name.Length characters. Example: line
                    // 'Wait %Sec% seconds' with Sec = 5, actionName Act and markers { } < > gives
                    // "<Act|Sec>Wait {'5'} seconds" plus '\n', with iFrom = 5 + 2 + 3 = 10.
                    iFrom = pos+2+pScriptVariable.Name.Length;
                }
                if (iFrom < line.Length)
                {
                    sbDescString.Append(line.Substring(iFrom));
                }

                sbDescString.Append('\n');

                // The header is written before the line's text, so each line carries its own
                // variable list.
                if (bActionNameSet && !String.IsNullOrEmpty(actionName))
                {
                    string act = string.Empty;
                    act = act + beginName + actionName + sbMacroKeyString + endName;

                    sb.Append(act);
                }
                sb.Append(sbDescString.ToString());
            }
            return sb.ToString();
        }

        /// <summary>
        /// Builds the sentence-style text of a wizard rule from its Situations, Calls, Times and
        /// Exceptions conditions and its action sequence, in that order, stopping at the section
        /// named by descLimit. bIsFirstString goes by ref into every GetConditionDescription call,
        /// so ',\n' separates entries across sections but never precedes the first. If anything was
        /// written, the text gets a final '.' unless it already ends with one, and then '\n';
        /// otherwise the result is empty.
        /// </summary>
        public static string GetWizardRuleDescription(IValidationContext context, WizardRuleDeclaration wizardRuleDeclaration, EDescLimit descLimit,  char beginLink, char endLink, char beginName, char endName)
        {
            StringBuilder sb = new StringBuilder();
            bool bActionNameSet = false;
            // Indent placed before 'or'/'and' joiners, exception entries and the action-sequence
            // line.
            string szOffset = "   ";
            bool bIsFirstString = true;
            
            if (beginLink != 0 && endLink != 0 && beginName != 0 && endName != 0)
            {
                bActionNameSet = true;
            }

            // A condition not found by name is skipped, and GetConditionDescription also returns
            // empty when none of its params is set.
            WizardCondition wizardCondition = wizardRuleDeclaration.GetConditionByName("Situations");
            if (wizardCondition != null)
            {
                sb.Append(Description.GetConditionDescription(wizardCondition.EType, wizardCondition.ConditionParams, ref bIsFirstString, szOffset, beginLink, endLink, beginName, endName)); 
            }

            if (descLimit != EDescLimit.eDescLimitSituations)
            {
                wizardCondition = wizardRuleDeclaration.GetConditionByName("Calls");
                if (wizardCondition != null)
                {
                    sb.Append(Description.GetConditionDescription(wizardCondition.EType, wizardCondition.ConditionParams, ref bIsFirstString, szOffset, beginLink, endLink, beginName, endName)); 
                }

                if (descLimit != EDescLimit.eDescLimitCalls)
                {
                    wizardCondition = wizardRuleDeclaration.GetConditionByName("Times");
                    if (wizardCondition != null)
                    {
                        sb.Append(Description.GetConditionDescription(wizardCondition.EType, wizardCondition.ConditionParams, ref bIsFirstString, szOffset, beginLink, endLink, beginName, endName)); 
                    }

                    if (descLimit != EDescLimit.eDescLimitTimes)
                    {
                        wizardCondition = wizardRuleDeclaration.GetConditionByName("Exceptions");
                        if (wizardCondition != null)
                        {
                            // The Exceptions heading is written only if at least one condition
                            // param reads as a true bool; params that do not parse as bool are
                            // ignored.
                            bool bFoundValue = false;

                            foreach (Param param in wizardCondition.ConditionParams)
                            {
                                bool bParamValue;
                                if (param.TryGetBoolValue(out bParamValue))
                                {
                                    if (bParamValue)
                                    {
                                        bFoundValue = true;
                                    }
                                }
                            }

                            if (bFoundValue)
                            {
                                if(!bIsFirstString)
                                {
                                    sb.Append(",\n");
                                }
                                else
                                {
                                    bIsFirstString = false;
                                }
                                // The heading sits on its own line before the entries. When the
                                // condition's EType is Exceptions, those entries get no ',\n'
                                // between them but szOffset before each.
                                sb.Append(IpPbx.Script.Model.Properties.Resources.IDS_WIZARDRULE_Except);
                                sb.Append("\n");
                                sb.Append(Description.GetConditionDescription(wizardCondition.EType, wizardCondition.ConditionParams, ref bIsFirstString, szOffset, beginLink, endLink, beginName, endName));  
                            }
                        }

                        // The action-sequence sentence needs a non-empty WizardActionSequence and
                        // is left out under eDescLimitExceptions.
                        if (descLimit != EDescLimit.eDescLimitExceptions && !string.IsNullOrEmpty(wizardRuleDeclaration.WizardActionSequence))
                        {
                            if(!bIsFirstString)
                            {
                                sb.Append(",\n");
                            }
                            else
                            {
                                bIsFirstString = false;
                            }
                            sb.Append(IpPbx.Script.Model.Properties.Resources.IDS_WIZARDRULE_TheSequenceOfActions);
                            sb.Append("\n");
                            if (bActionNameSet)
                            {
                                sb.Append(beginName);
                                sb.Append("ACTION:"); 
                                sb.Append(wizardRuleDeclaration.WizardActionSequence);
                                sb.Append(endName);
                            }
                            sb.Append(szOffset);
                            sb.Append("\"");
                            if (bActionNameSet)
                            {
                                sb.Append(beginLink);
                            }
                            // The link shows the action's Disp when context.ActionList finds the
                            // sequence name, else the raw name; the name marker above always
                            // carries the raw name.
                            ActionInvocation actionInvokation = context.ActionList.FindActionByName(wizardRuleDeclaration.WizardActionSequence);
                            if (actionInvokation != null)
                            {
                                sb.Append(actionInvokation.Disp);
                            }
                            else
                            {
                                sb.Append(wizardRuleDeclaration.WizardActionSequence);
                            }
                            if (bActionNameSet)
                            {
                                sb.Append(endLink);
                            }
                            sb.Append("\"");
                            sb.Append(" ");
                            sb.Append(IpPbx.Script.Model.Properties.Resources.IDS_WIZARDRULE_WillBeExecuted);
                        }
                    }
                }
            }
            
            // Only text that received at least one entry gets the closing period and newline.
            if (!bIsFirstString)
            {
                if (!sb.ToString().EndsWith("."))
                {
                    sb.Append(".");
                }
                sb.Append("\n");
            }
            
            return sb.ToString();
        }

        /// <summary>
        /// Describes a single block's condition: the block type selects Situations, Calls or Times,
        /// and any other type gives NotSet, which gets ',\n' separators but neither 'or' nor 'and'
        /// joiners. A fresh first-entry flag and an empty offset mean no leading separator and no
        /// indent.
        /// </summary>
        public static string GetGSEConditionDescription(IpPbx.Script.Model.Components.GseBlocks.Block block,
                                           char beginLink, char endLink, char beginName, char endName)
        {
            bool bIsFirstString = true;
            string szOffset = "";

            WizardCondition.EConditionType eConditionType = WizardCondition.EConditionType.NotSet;

            switch (block.BlockTypeEnumValue)
            {
                case IpPbx.Script.Model.Components.GseBlocks.EBlockType.eBlockIdSituation:
                    eConditionType = WizardCondition.EConditionType.Situations;
                    break;
                case IpPbx.Script.Model.Components.GseBlocks.EBlockType.eBlockIdCalls:
                    eConditionType = WizardCondition.EConditionType.Calls;
                    break;
                case IpPbx.Script.Model.Components.GseBlocks.EBlockType.eBlockIdTimes:
                    eConditionType = WizardCondition.EConditionType.Times;
                    break;
                default:
                    eConditionType = WizardCondition.EConditionType.NotSet;
                    break;
            }

            return Description.GetConditionDescription(eConditionType, block.Params, ref bIsFirstString, szOffset, beginLink, endLink, beginName, endName); 
        }

        /// <summary>
        /// Writes one entry for each candidate param whose value reads as a true bool, in list
        /// order. Candidates come from the first param's own plain params (GetAllPlainParams(2))
        /// when it is a ParamCondition, else from conditionParams (GetAllPlainParams(1)). An entry
        /// is ',\n' unless it is the first across the shared bFirstString (never for Exceptions),
        /// then an optional beginName + name + endName marker. From this call's second entry on, it
        /// adds szOffset plus 'or' (Situations) or 'and' (Times), or szOffset alone for Exceptions,
        /// then the param's description.
        /// </summary>
        public static string GetConditionDescription(WizardCondition.EConditionType eConditionType,
            Params conditionParams, ref bool bFirstString, string szOffset, char beginLink, char endLink, char beginName,
            char endName)
        {
            StringBuilder sb = new StringBuilder();
            bool bActionNameSet = false;
            List<Param> paramList = null;
            bool bIsMonday = true;

            // Null or empty params, an empty candidate list, or no true value all give an empty
            // string and leave bFirstString untouched.
            if (conditionParams == null || conditionParams.Count <= 0)
                return "";

            ParamCondition conditionParam = conditionParams[0] as ParamCondition;
            if(conditionParam != null)
            {
                paramList = conditionParam.GetAllPlainParams(2).ToList();
            }
            else
            {
                paramList = conditionParams.GetAllPlainParams(1).ToList();
            }

            if (paramList == null || paramList.Count <= 0)
                return "";

            bool bParamSet = false;
            foreach (var para in paramList)
            {
                bool bValue;
                // Values are read back through conditionParams by name rather than from the
                // candidate object itself.
                if (conditionParams.GetParamValue(para.Name, out bValue))
                {
                    if (bValue)
                    {
                        bParamSet = true;
                        break;
                    }
                }
            }

            if (!bParamSet)
                return "";

            if (beginLink != 0 && endLink != 0 && beginName != 0 && endName != 0)
            {
                bActionNameSet = true;
            }

            // bParamSet is reused as the out target for each param's value.
            foreach (var para in paramList)
            {
                List<Param> SubParamList = null;

                if (conditionParams.GetParamValue(para.Name, out bParamSet))
                {
                    if (bParamSet)
                    {
                        if (!bFirstString)
                        {
                            if(eConditionType != WizardCondition.EConditionType.Exceptions)
                            {
                                sb.Append(",\n");
                            }
                        }
                        else
                        {
                            bFirstString = false;
                        }
                        if (bActionNameSet)
                        {
                            sb.Append(beginName);
                            sb.Append(para.Name);
                            sb.Append(endName);
                        }
                        // bIsMonday is true only until this call writes its first entry, so the
                        // joiner precedes the second and later entries.
                        if (bIsMonday == false)
                        {
                            if (eConditionType == WizardCondition.EConditionType.Situations)
                            {
                                sb.Append(szOffset);
                                sb.Append(IpPbx.Script.Model.Properties.Resources.IDS_WIZARDRULE_Or);
                                sb.Append(" ");
                            }
                            else if (eConditionType == WizardCondition.EConditionType.Times)
                            {
                                sb.Append(szOffset);
                                sb.Append(IpPbx.Script.Model.Properties.Resources.IDS_WIZARDRULE_And);
                                sb.Append(" ");
                            }
                        }
                        bIsMonday = false;
                        if (eConditionType == WizardCondition.EConditionType.Exceptions)
                        {
                            sb.Append(szOffset);
                        }

                        // A ParamCategory with sub-params is rendered from its Desc template
                        // through GetConditionParamDescription; anything else shows its Desc as
                        // is.
                        ParamCategory paramCategory = para as ParamCategory;
                        if(paramCategory != null)
                        {
                            SubParamList = paramCategory.Params;
                        }
                        if(SubParamList != null && SubParamList.Count > 0)
                        {
                            sb.Append(GetConditionParamDescription(para, SubParamList, beginLink, endLink));
                        }
                        else
                        {
                            sb.Append(para.Desc);
                        }
                    }
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Fills a condition param's Desc template, where each sub-param appears as
        /// '%name=&lt;dummy&gt;', with unquoted values. DayOfWeek and ExceptDayOfWeek go to
        /// GetDayOfWeekDescription instead. Only beginLink and endLink are needed, and the single
        /// link spans from the first value to the last. Example: Desc 'after %Count=&lt;dummy&gt;
        /// calls' with Count = 3 and { } gives 'after {3} calls'.
        /// </summary>
        private static string GetConditionParamDescription(Param conditionParam, List<Param> subParams, char beginLink, char endLink)
        {
            StringBuilder sb = new StringBuilder();
            SortedList<int, Param> positions = new SortedList<int, Param>();
            string toCheckAll = (String)conditionParam.Desc.Clone();
            bool bActionNameSet = false;

            if (conditionParam.Name == "DayOfWeek"
                || conditionParam.Name == "ExceptDayOfWeek")
            {
                return GetDayOfWeekDescription(conditionParam, subParams, beginLink, endLink);
            }

            if (beginLink != 0 && endLink != 0)
            {
                bActionNameSet = true;
            }

            
            foreach (var param in subParams)
            {
                string toCheck = String.Format("%{0}=<dummy>", param.Name);
                int lastPos = 0; 
                int pos = -1;
                do
                {
                    pos = toCheckAll.IndexOf(toCheck, lastPos, StringComparison.OrdinalIgnoreCase);
                    if (pos >= 0)
                    {
                        positions.Add(pos, param);
                        lastPos = pos + toCheck.Length;
                    }
                } while (pos >= 0);
            }

            int iFrom = 0;
            for (int i = 0; i < positions.Count; i++)
            {
                int pos = positions.Keys[i];
                Param param = positions.Values[i];

                sb.Append(toCheckAll.Substring(iFrom, pos-iFrom));

                if (bActionNameSet && i == 0)
                {
                    sb.Append(beginLink);
                }

                string paramText = String.Format("{0}", param.Value);
               
                string magicValue;
                if (GetMagicValue(param.Value, out magicValue))
                {
                    paramText = String.Format("{0}", magicValue);
                }
                else
                {
                    ParamType paramType = param as ParamType;
                    if (paramType != null)
                    {
                        paramText = String.Format("{0}", paramType.ParamValue.GetDescriptionTextRepresentation());
                    }
                }

                // Dates use the current culture's short date pattern ('d') and times its long time
                // pattern ('T'); a value that does not parse keeps the text chosen above. A
                // sibling bIgnoreDate or bIgnoreTime that reads true blanks the value, while any
                // link marker placed around it stays.
                if (param.Type == EParamType.eDate)
                {
                    DateTime val;
                    if (param.TryGetDateTimeValue(out val))
                    {
                        paramText = val.ToString("d", CultureInfo.CurrentCulture);
                    }
                    Param ignoreThisValue = subParams.Find(x => x.Name ==
                        "bIgnoreDate");
                    bool ignore;
                    if (ignoreThisValue != null && ignoreThisValue.TryGetBoolValue(out ignore))
                    {
                        if (ignore)
                        {
                            paramText = String.Empty;
                        }
                    }
                }
                else if (param.Type == EParamType.eTime)
                {
                    DateTime val;
                    if (param.TryGetDateTimeValue(out val))
                    {
                        paramText = val.ToString("T", CultureInfo.CurrentCulture);
                    }
                    Param ignoreThisValue = subParams.Find(x => x.Name ==
    "bIgnoreTime");
                    bool ignore;
                    if (ignoreThisValue != null && ignoreThisValue.TryGetBoolValue(out ignore))
                    {
                        if (ignore)
                        {
                            paramText = String.Empty;
                        }
                    }
                }

                sb.Append(paramText);

                if (bActionNameSet && i == positions.Count-1)
                {
                    sb.Append(endLink);
                }
                // 9 is the length of '%' plus '=<dummy>', so this skips the whole token; in the
                // Count example iFrom = 6 + 9 + 5 = 20, the start of ' calls'.
                iFrom = pos + 9 + param.Name.Length;
            }

            if (iFrom < toCheckAll.Length)
            {
                sb.Append(toCheckAll.Substring(iFrom));
            }

            return sb.ToString();
        }

        /// <summary>
        /// Replaces the first '%szDays=&lt;dummy&gt;' token in Desc with the Disp of each sub-param
        /// that reads as a true bool, joined by ', ' in list order inside one link span. Sub-params
        /// that are false or not bool are skipped, so with no day set the link encloses nothing.
        /// Without the token, the param's Disp is returned instead.
        /// </summary>
        private static string GetDayOfWeekDescription(Param conditionParam, List<Param> subParams, char beginLink, char endLink)
        {
            StringBuilder sb = new StringBuilder();
            bool bActionNameSet = false;
            bool bFirstDayOfWeek = true;

            string toCheckAll = (String)conditionParam.Desc.Clone();
            string toCheck = String.Format("%{0}=<dummy>", "szDays");
            int iFrom = toCheckAll.IndexOf(toCheck, 0, StringComparison.OrdinalIgnoreCase);
            if (iFrom < 0)
                return conditionParam.Disp;

            sb.Append(toCheckAll.Substring(0, iFrom));

            if (beginLink != 0 && endLink != 0)
            {
                bActionNameSet = true;
            }

            if (bActionNameSet)
            {
                sb.Append(beginLink);
            }

            foreach (var subParam in subParams)
            {
                bool bIsDaySet;
                if (subParam.TryGetBoolValue(out bIsDaySet))
                {
                    if (bIsDaySet)
                    {
                        if(bFirstDayOfWeek)
                        {
                            bFirstDayOfWeek = false;
                        }
                        else
                        {
                            sb.Append(", ");
                        }
                        sb.Append(subParam.Disp);
                    }
                }
            }
            if (bActionNameSet)
            {
                sb.Append(endLink);
            }

            // Skips the token: 9 characters for '%' and '=<dummy>' plus 6 for szDays.
            sb.Append(toCheckAll.Substring(iFrom + 9 + "szDays".Length));

            return sb.ToString();
        }
    }

    internal static class DescriptionExtensions
    {
        /// <summary>
        /// Replaces only the first case-insensitive match of oldValue. A null or empty original
        /// gives an empty string, and a null or empty oldValue, or no match, returns original. A
        /// null newValue acts as empty, which deletes the match. GetDescriptionLine relies on this
        /// to replace tokens one at a time in offset order.
        /// </summary>
        public static string ReplaceFirstOccurrance(this string original, string oldValue, string newValue)
        {
            if (String.IsNullOrEmpty(original))
            {
                return String.Empty;
            }
            if (String.IsNullOrEmpty(oldValue))
            {
                return original;
            }
            if (String.IsNullOrEmpty(newValue))
            {
                newValue = String.Empty;
            }
            int loc = original.IndexOf(oldValue, StringComparison.OrdinalIgnoreCase);
            if (loc < 0)
            {
                return original;
            }
            return original.Remove(loc, oldValue.Length).Insert(loc, newValue);
        }
    }

    /// <summary>
    /// This constructor starts Text and Links as empty values rather than null; Link positions
    /// index into Text.
    /// </summary>
    public class DescriptionLine
    {
        public DescriptionLine()
        {
            Text = string.Empty;
            Links = new List<Link>();
        }
        
        public string Text { get; set; }
        public List<Link> Links { get; set; }
    }

    /// <summary>
    /// StartPos and Length mark a substituted value inside DescriptionLine.Text, quotes included,
    /// and Param is the parameter the span came from.
    /// </summary>
    public class Link
    {
        public int StartPos { get; set; }
        public int Length { get; set; }
        public Param Param { get; set; }
    }
}
