/*
 * Turns a user's call-routing configuration and graphical GSE schemes into Lua source text for the
 * PBX script engine. CreateCrmScript first works out which rules, action sequences and actions are
 * actually in use. It then writes include lines, one Lua function per used sequence, and a main()
 * that evaluates the rules in order under a shared bSkipNextRules flag. CreateGseScript writes one
 * function containing a while loop whose if/elseif chain dispatches on the string in szState; each
 * block's branch does its work and then either sets szState to the next block's unique name or
 * breaks. All text goes through AddString into one StringBuilder, indented by IncOffset/DecOffset
 * pairs that must stay balanced, and Init resets this shared state at the start of both entry
 * points.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.GseBlocks;
using IpPbx.Script.Model.Components.Parameters;

namespace IpPbx.Script.Model.Generation
{
  /// <summary>
  /// Holds the output buffer, indentation and usage lists as instance fields, so one instance
  /// builds one script at a time and concurrent calls on the same instance would interleave their
  /// output. Each public entry point starts with Init, which lets the same instance be reused for
  /// later scripts.
  /// </summary>
  public class ScriptGenerator : IScriptCodeGenerator
  {
    /// <summary>
    /// Lua variable that holds the unique name of the block the generated state-machine loop runs
    /// next; each block branch assigns it to move on.
    /// </summary>
    const string VAR_SZSTATE          = "szState";
    /// <summary>
    /// Lua variable holding the last block result; the generated output transitions compare it
    /// against each output's mapping.
    /// </summary>
    const string VAR_RETVAL           = "retVal";
    /// <summary>
    /// Lua variable returned by a generated rule function; only rule schemes declare it.
    /// </summary>
    const string VAR_RULERESULT       = "bRuleResult";
    /// <summary>
    /// The nine Lua names that the strings "1" to "9" returned by a run-action call are mapped to,
    /// one per key, before the output transitions are tested.
    /// </summary>
    const string VAR_GSESTATEKEY1     = "gseStateKey1";
    const string VAR_GSESTATEKEY2     = "gseStateKey2";
    const string VAR_GSESTATEKEY3     = "gseStateKey3";
    const string VAR_GSESTATEKEY4     = "gseStateKey4";
    const string VAR_GSESTATEKEY5     = "gseStateKey5";
    const string VAR_GSESTATEKEY6     = "gseStateKey6";
    const string VAR_GSESTATEKEY7     = "gseStateKey7";
    const string VAR_GSESTATEKEY8     = "gseStateKey8";
    const string VAR_GSESTATEKEY9     = "gseStateKey9";
    /// <summary>
    /// Lua name that any other run-action return value is mapped to.
    /// </summary>
    const string VAR_GSESTATEEXECUTED = "gseStateExecuted";
    /// <summary>
    /// Lua name a multi-sound block assigns to retVal before its first play call.
    /// </summary>
    const string VAR_GSESTATENOPLAYED = "gseStateNoPlayed";

    /// <summary>
    /// Filled by DetermineUsedCrmRulesAndActions in the order names first appear in the user book,
    /// with duplicates skipped; later steps walk these lists, so that order becomes the order of
    /// rule evaluation in main() and of the generated sequence functions.
    /// </summary>
    List<String> _UsedCrmRules;
    List<String> _UsedCrmSequences;
    List<String> _UsedCrmActions;

    /// <summary>
    /// Output buffer; only AddString appends to it.
    /// </summary>
    StringBuilder _szScript;
    /// <summary>
    /// One indentation step of two spaces; DecOffset removes exactly this many characters.
    /// </summary>
    string _szOffset;
    string _szStartOffset;
    /// <summary>
    /// Indentation prefixed to every non-empty line; it grows and shrinks with IncOffset and
    /// DecOffset.
    /// </summary>
    string _szCurrentOffset;
    /// <summary>
    /// Line ending appended to each line, also used by SaveCrmRuleCondition to break a wizard
    /// rule's condition over several lines.
    /// </summary>
    string _szEOL;
    /// <summary>
    /// Counts the blocks passed to AddGseBlock; ScriptBlockRunAction puts it into its
    /// parameter-list name so each block's Lua table gets its own name.
    /// </summary>
    int _UniqueBlockNumber;
    /// <summary>
    /// True until the first GSE block is written, so that block opens the dispatch chain with if
    /// and every later block continues it with elseif.
    /// </summary>
    bool _bFirstBlock;

    public ScriptGenerator()
    {
    }

    /// <summary>
    /// Resets all per-script state; because both entry points call it first, the usage lists,
    /// buffer, indentation, block counter and the if/elseif switch never carry over from a previous
    /// script.
    /// </summary>
    private void Init()
    {
      this._UsedCrmRules      = new List<String>();
      this._UsedCrmSequences  = new List<String>();
      this._UsedCrmActions    = new List<String>();

      this._szScript         = new StringBuilder();
      this._szOffset         = "  ";
      this._szStartOffset    = "";
      this._szCurrentOffset  = "";
      this._szEOL            = "\r\n";
      this._UniqueBlockNumber = 0;
      this._bFirstBlock      = true;
    }

    //***********************************************************************

    public bool CreateCrmScript(UserBook userBook, Version version, out bool deleteCallRoutingLua, out string scriptCode)
    {
      // Scans the enabled rules first: only an enabled wizard or GSE rule makes a script worth
      // creating, and any GSE rule switches the marker comment from CRM to GSE. When no enabled
      // rule qualifies, the method returns true with an empty scriptCode and deleteCallRoutingLua
      // set, telling the caller to remove the existing call-routing script. An exception returns
      // false with scriptCode still empty, because scriptCode is only assigned after every step
      // has finished.
      bool bCrmScriptCanBeCreated;
      bool bThereAreGseRules;
      string szLine0, szLine1;

      bCrmScriptCanBeCreated = false;
      bThereAreGseRules = false;

      deleteCallRoutingLua = false;
      scriptCode = string.Empty;

      Init();

      try
      {
        for (int i = 0; i < userBook.RuleContents.Count; i++)
        {
          if (userBook.RuleContents[i].IsEnabled)
          {
            RuleDeclaration rule;

            // Rules are looked up by name; a content entry whose name matches no declaration is
            // ignored here and again in each later step.
            rule = userBook.GetRuleByName(userBook.RuleContents[i].Name);
            if (rule != null)
            {
              if (rule.IsWizardRule() == true)
              {
                bCrmScriptCanBeCreated = true;
              }
              if (rule.IsGSERule() == true)
              {
                bCrmScriptCanBeCreated = true;
                bThereAreGseRules = true;
              }
            }
          }
        }

        if (bCrmScriptCanBeCreated == false)
        {
          deleteCallRoutingLua = true;
          return true;
        }

        if (bThereAreGseRules == true)
        {
          // create a magic comment for GSE script scanning
          AddString("-- $$$GSEScript$$$");
        }
        else
        {
          AddString("-- $$$CRMScript$$$");
        }

        szLine0 = string.Format("-- ScriptVersion: {0}", userBook.Version);
        AddString(szLine0);

        szLine0 = string.Format("-- CRMVersion: {0}", version);
        AddString(szLine0);

        szLine0 = string.Format("-- #include \"{0}\"", "Templates_V4.3.lua");
        AddString(szLine0);

        // The version is written both as header comments and as the Lua global szCRMVersion.
        szLine1 = string.Format("szCRMVersion = \"{0}\"", version);
        AddString(szLine1);

        // szLine1 now holds only the version text, which SaveCrmRules writes into the trace at the
        // start of main().
        szLine1 = string.Format("{0}", version);

        // This call must come before the save steps, since SaveCrmActionIncludes, SaveCrmActions,
        // SaveCrmEditorRules and SaveCrmRules all read the usage lists it fills.
        DetermineUsedCrmRulesAndActions(userBook);

        SaveCrmActionIncludes(userBook);

        SaveCrmActions(userBook);

        SaveCrmEditorRules(userBook);

        SaveCrmRules(userBook, szLine1);

        AddString("");

        scriptCode = _szScript.ToString();
      }
      catch (Exception exc)
      {
        exc.ToString();
        return false;
      }

      return true;
    }

    //***********************************************************************

    private bool DetermineUsedCrmRulesAndActions(UserBook userBook)
    {
      // Clearing the lists makes the method repeatable on one instance. Rules are classified in
      // this order: missing and draft rules are dropped, system rules are kept even when their
      // content entry is disabled, GSE rules are kept when enabled, and every remaining rule is
      // treated as a wizard rule. It always returns true.
      this._UsedCrmRules.Clear();
      this._UsedCrmSequences.Clear();
      this._UsedCrmActions.Clear();

      foreach (RuleContent ruleContent in userBook.RuleContents)
      {
        RuleDeclaration rule;

        rule = userBook.GetRuleByName(ruleContent.Name);
        if (rule == null)
        {
          continue;
        }
        if (rule.Draft == true)
        {
          continue;
        }

        if (rule.IsSystemRule())
        {
          if (!this._UsedCrmRules.Contains(ruleContent.Name))
            this._UsedCrmRules.Add(ruleContent.Name);

          continue;
        }

        if (ruleContent.IsEnabled == false)
        {
          continue;
        }

        if (rule.IsGSERule() == true)
        {
          if (!this._UsedCrmRules.Contains(ruleContent.Name))
            this._UsedCrmRules.Add(ruleContent.Name);

          continue;
        }

        // the rule is a wizard rule

        WizardRuleDeclaration wizardRule;
        WizardActionSequence wizardActionSequence;

        // A wizard rule with no sequence name, an unknown sequence, or a sequence without actions
        // is disabled in the user book itself, so the caller's data changes and the rule is not
        // added to the usage lists that the later steps write.
        wizardRule = rule as WizardRuleDeclaration;
        if (String.IsNullOrEmpty(wizardRule.WizardActionSequence))
        {
          ruleContent.IsEnabled = false;
          continue;
        }

        wizardActionSequence = userBook.GetWizardActionSequenceByName(wizardRule.WizardActionSequence);
        if (wizardActionSequence == null)
        {
          ruleContent.IsEnabled = false;
          continue;
        }

        if (wizardActionSequence.ActionInvocations == null)
        {
          ruleContent.IsEnabled = false;
          continue;
        }
        if (wizardActionSequence.ActionInvocations.Count == 0)
        {
          ruleContent.IsEnabled = false;
          continue;
        }

        // Only a wizard rule that passed every check records its rule name, its sequence's
        // InternalName and each action name; an action used by several sequences is recorded once.
        if (!this._UsedCrmRules.Contains(ruleContent.Name))
          this._UsedCrmRules.Add(ruleContent.Name);

        if (!this._UsedCrmSequences.Contains(wizardActionSequence.InternalName))
          this._UsedCrmSequences.Add(wizardActionSequence.InternalName);

        foreach (ActionInvocation actionInvocation in wizardActionSequence.ActionInvocations)
        {
          if (!this._UsedCrmActions.Contains(actionInvocation.Name))
            this._UsedCrmActions.Add(actionInvocation.Name);
        }
      }

      return true;
    }

    //***********************************************************************

    void SaveCrmActionIncludes(UserBook userBook)
    {
      // Writes one include line per distinct GSE action that a used sequence invokes, e.g. a used
      // GSE action named X becomes -- #include "X.lua". It walks every sequence in the book but
      // keeps only names found in _UsedCrmActions, so it depends on
      // DetermineUsedCrmRulesAndActions having run. The section heading is written even when no
      // include follows it.
      String szBuffer = "";
      List<String> laActionIncludes = new List<String>();

      AddString("");
      AddString("-- ***** Actions *****");

      if (userBook.WizardActionSequences == null)
      {
        return;
      }

      foreach (WizardActionSequence actionSequence in userBook.WizardActionSequences)
      {
        if (actionSequence.ActionInvocations == null)
        {
          continue;
        }

        foreach (ActionInvocation actionInvocation in actionSequence.ActionInvocations)
        {
          if (!laActionIncludes.Contains(actionInvocation.Name))
          {
            if (actionInvocation.IsGseAction())
            {
              if (this._UsedCrmActions.Contains(actionInvocation.Name))
              {
                laActionIncludes.Add(actionInvocation.Name);
              }
            }
          }
        }
      }

      // The trailing blank line is only added when at least one include was written.
      if (laActionIncludes.Count > 0)
      {
        foreach (String actionName in laActionIncludes)
        {
          szBuffer = "-- #include \"";
          szBuffer += actionName;
          szBuffer += ".lua\"";

          AddString(szBuffer);
        }
        AddString("");
      }
    }

    //***********************************************************************

    void SaveCrmActions(UserBook userBook)
    {
      // Writes one parameterless Lua function per used sequence, named by its InternalName, whose
      // body calls each action in order. GSE actions receive a parameter-list object filled by
      // name, other actions receive positional arguments.
      string szBuffer = string.Empty;
      string szParam, szLine0, szRunGseParamListStr;
      // Counts the functions actually written and becomes part of each GSE parameter-list name,
      // e.g. a GSE action X in the second function uses tInParams_2_X, which keeps the names of
      // different functions apart.
      int iSeqCounter = 0;

      foreach (string systemSequenceName in this._UsedCrmSequences)
      {
        WizardActionSequence sequence;

        sequence = userBook.GetWizardActionSequenceByName(systemSequenceName);
        if (sequence == null)
          continue;

        if (sequence.ActionInvocations == null)
          continue;

        szBuffer = "function ";
        szBuffer += sequence.InternalName;
        szBuffer += "()";

        AddString(szBuffer);

        iSeqCounter++;

        foreach (ActionInvocation actionInvocation in sequence.ActionInvocations)
        {
          // replace the name of the action
          szParam = actionInvocation.Name;

          // Five built-in action names are mapped to the function the script calls for them; any
          // other name is called as it stands.
          if (actionInvocation.Name == "RecordMessage")
          {
            szParam = "RecordMessageEx2";
          }
          else if (actionInvocation.Name == "FollowMe")
          {
            szParam = "FollowMeEx5";
          }
          else if (actionInvocation.Name == "Voicemail")
          {
            szParam = "VoicemailEx5";
          }
          else if (actionInvocation.Name == "RemoteInquiry")
          {
            szParam = "crmRemoteInquiryEx4";
          }
          else if (actionInvocation.Name == "ConnectTo")
          {
            szParam = "ConnectToEx3";
          }

          // For a GSE action every parameter is added by name through AddParam, with values passed
          // through ConvertStringToLuaStyle, so a value starting with '=' is used as a Lua
          // expression instead of a quoted string.
          if (actionInvocation.IsGseAction() == true)
          {
            szRunGseParamListStr = String.Format("tInParams_{0}_{1}", iSeqCounter, actionInvocation.Name);

            szLine0 = String.Format("local {0} = NewGSEParamList()", szRunGseParamListStr);
            IncOffset();
            AddString(szLine0);

            if (actionInvocation.ParamList != null)
            {
              if (actionInvocation.ParamList.Count > 0)
              {
                foreach (Param parameter in actionInvocation.ParamList)
                {
                  szLine0 = String.Format("{0}:AddParam(\"{1}\", {2})", szRunGseParamListStr, parameter.Name, ConvertStringToLuaStyle(parameter.Value));
                  AddString(szLine0);
                }
              }
            }

            szLine0 = String.Format("{0}({1})", szParam, szRunGseParamListStr);
            AddString(szLine0);

            DecOffset();
          }
          else
          {
            // Non-GSE actions get their parameters in the order given by GetAllOrderdParams,
            // separated by commas.
            IncOffset();

            szBuffer = szParam;
            szBuffer += "(";

            List<Param> allParams = actionInvocation.ParamList.GetAllOrderdParams();

            if ((allParams != null) && (allParams.Count > 0))
            {
              Boolean bFirstParam = true;
              foreach (Param parameter in allParams)
              {
                if (bFirstParam)
                {
                  bFirstParam = false;
                }
                else
                {
                  szBuffer += ", ";
                }

                szLine0 = parameter.Value;

                if (parameter.IsExpressionValue == true)
                {
                  StringBuilder szLuaStatement = new StringBuilder();
                  ExpressionCodeGenerator expressionCodeGenerator;
                  ParamType paramType;
                  string szText;

                  expressionCodeGenerator = new ExpressionCodeGenerator();
                  paramType = parameter as ParamType;
                  // If an expression cannot be generated, the parameter is skipped. The ", "
                  // separator that was already appended before this point is removed again.
                  if (expressionCodeGenerator.GenerateLuaExpression(paramType.Expression, szLuaStatement) == false)
                  {
                    if (szBuffer.EndsWith(", "))
                    {
                      szBuffer = szBuffer.Remove(szBuffer.Length - 2);
                    }
                    else
                    {
                      // When the failing parameter was the first one no separator was written, so
                      // bFirstParam is set again and the next parameter is not preceded by a
                      // comma.
                      bFirstParam = true;
                    }
                    continue;
                  }
                  // One pair of surrounding parentheses is removed from the generated expression,
                  // e.g. (a + 1) becomes a + 1 inside the argument list.
                  szText = szLuaStatement.ToString().Trim();
                  if ((szText.StartsWith("(")) && (szText.EndsWith(")")))
                  {
                    szText = szText.Substring(1, szText.Length - 2);
                  }

                  szBuffer += szText;
                }
                else
                {
                  // Booleans are written unquoted; ConvertBooleanToLuaStyle turns true/false in
                  // any letter case into Lua literals and a leading '=' into a variable reference.
                  if (parameter.Type == EParamType.eBool)
                  {
                    szBuffer += ConvertBooleanToLuaStyle(szLine0);
                  }
                  else
                  {
                    szBuffer += "\"";

                    // Backslashes are escaped first so the backslashes added by the following
                    // replacements are not doubled; e.g. the value a"b is written as "a\"b".
                    szLine0 = szLine0.Replace("\\", "\\\\");
                    szLine0 = szLine0.Replace("\"", "\\\"");
                    szLine0 = szLine0.Replace("'", "\\'");
                    szLine0 = szLine0.Replace("\n", "\\n");

                    szBuffer += szLine0;
                    szBuffer += "\"";
                  }
                }
              }
            }

            szBuffer += ")";

            AddString(szBuffer);

            DecOffset();
          }
        }

        AddString("end");
        AddString("");
      }
    }

    //***********************************************************************

    void SaveCrmEditorRules(UserBook userBook)
    {
      // Writes an include line for each used GSE rule, with a heading before the first one;
      // rulePostProcessing is never included, and system and wizard rules produce nothing here.
      String szBuffer;

      Boolean bFirstSystemRule = true;

      foreach (string ruleName in this._UsedCrmRules)
      {
        if (ruleName == "rulePostProcessing")
        {
          continue;
        }
        
        RuleDeclaration rule;

        rule = userBook.GetRuleByName(ruleName);
        if (rule == null)
          continue;

        if (rule.IsGSERule())
        {
          if (bFirstSystemRule == true)
          {
            szBuffer = "-- ***** GSE rules *****";
            AddString(szBuffer);
            bFirstSystemRule = false;
          }

          szBuffer = String.Empty;
          szBuffer += "-- #include \"";
          szBuffer += ruleName;
          szBuffer += ".lua\"";

          AddString(szBuffer);

          AddString("");
        }
      }
    }

    //***********************************************************************

    void SaveCrmRules(UserBook userBook, String szScriptCRMBuildNum)
    {
      // Writes main(), the entry function of the call-routing script. A special call is handled
      // first; only when that returns false is every used rule evaluated in list order, each
      // guarded by bSkipNextRules so a rule that sets it stops all later rules and the standard
      // call actions. Post-processing follows outside that block unless CheckAndHandleSpecialCall
      // set bSkipPostProcessing. Each IncOffset here is matched by a DecOffset before the
      // corresponding end.
      String szBuffer;

      szBuffer = "-- ***** Rules *****";
      AddString(szBuffer);

      szBuffer     = "function main()";
      AddString(szBuffer);

      IncOffset();

      szBuffer = "PBXScript.OutputTrace(\"CRMVersion: " + szScriptCRMBuildNum + "\")";
      AddString(szBuffer);

      AddString("");

      szBuffer = "local bCheckAndHandleSpecialCall, bSkipNextRules, bUserBusy, bSkipPostProcessing";
      AddString(szBuffer);

      AddString("");

      szBuffer = "bSkipNextRules = false";
      AddString(szBuffer);

      szBuffer = "bSkipPostProcessing = false";
      AddString(szBuffer);

      AddString("");

      szBuffer = "bCheckAndHandleSpecialCall, bSkipPostProcessing = CheckAndHandleSpecialCall(bSkipPostProcessing)";
      AddString(szBuffer);

      szBuffer = "if (bCheckAndHandleSpecialCall == false) then";
      AddString(szBuffer);

      AddString("");

      IncOffset();

      // bUserBusy is read once and passed to the busy and delay forwarding rules.
      szBuffer = "bUserBusy = PBXUserIsBusy()";
      AddString(szBuffer);

      AddString("");

      foreach (string ruleName in this._UsedCrmRules)
      {
        RuleDeclaration rule;

        rule = userBook.GetRuleByName(ruleName);
        if (rule == null)
          continue;

        if (rule.Draft == true)
          continue;

        // Only three system rule internal names produce a call; any other system rule yields an
        // empty if block.
        if (rule.IsSystemRule() == true)
        {
          szBuffer = "if (bSkipNextRules == false) then";
          AddString(szBuffer);

          IncOffset();

          if (rule.InternalName == "UnconditionalCallForwarding")
          {
            szBuffer = "bSkipNextRules = UnconditionalCallForwardingEx()";
            AddString(szBuffer);
          }
          else if (rule.InternalName == "BusyCallForwarding")
          {
            szBuffer = "bSkipNextRules = BusyCallForwardingEx(bUserBusy)";
            AddString(szBuffer);
          }
          else if (rule.InternalName == "DelayCallForwarding")
          {
            szBuffer = "bSkipNextRules = DelayCallForwardingEx(bUserBusy)";
            AddString(szBuffer);
          }

          DecOffset();

          szBuffer = "end";
          AddString(szBuffer);

          AddString("");
        }
        else if (rule.IsWizardRule() == true)
        {
          WizardRuleDeclaration wizardRule;

          wizardRule = rule as WizardRuleDeclaration;

          szBuffer = "if (bSkipNextRules == false) then";
          AddString(szBuffer);

          IncOffset();

          bool            bHasCondition;

          bHasCondition = false;

          // The condition is assembled from up to four parts in the fixed order situations, calls,
          // times, exceptions. SaveCrmRuleCondition returns an empty string for a part with
          // nothing selected and sets bHasCondition once a part is written, so later parts are
          // joined with and; with nothing selected at all the rule always fires through (true).
          szBuffer = "if ";

          WizardCondition wizardCondition;

          wizardCondition = wizardRule.GetConditionByType(WizardCondition.EConditionType.Situations);
          if (wizardCondition != null)
          {
            szBuffer += SaveCrmRuleCondition(wizardCondition, ref bHasCondition);
          }

          wizardCondition = wizardRule.GetConditionByType(WizardCondition.EConditionType.Calls);
          if (wizardCondition != null)
          {
            szBuffer += SaveCrmRuleCondition(wizardCondition, ref bHasCondition);
          }

          wizardCondition = wizardRule.GetConditionByType(WizardCondition.EConditionType.Times);
          if (wizardCondition != null)
          {
            szBuffer += SaveCrmRuleCondition(wizardCondition, ref bHasCondition);
          }

          wizardCondition = wizardRule.GetConditionByType(WizardCondition.EConditionType.Exceptions);
          if (wizardCondition != null)
          {
            szBuffer += SaveCrmRuleCondition(wizardCondition, ref bHasCondition);
          }

          if (bHasCondition == false)
          {
            szBuffer += "(true)";
          }

          AddString(szBuffer);

          szBuffer = "then";
          AddString(szBuffer);

          IncOffset();

          // The sequence function is called without arguments.
          if (!String.IsNullOrEmpty(wizardRule.WizardActionSequence))
          {
            szBuffer = wizardRule.WizardActionSequence + "()";
            AddString(szBuffer);
          }

          // A rule marked to skip next rules always stops the chain; otherwise bSkipNextRules
          // takes the value of the Lua global g_bCallConnected after the actions ran.
          szBuffer = "bSkipNextRules = ";
          szBuffer += wizardRule.IsSkipNextRules ? "true" : "g_bCallConnected";
          AddString(szBuffer);

          DecOffset();

          szBuffer = "end";
          AddString(szBuffer);
          DecOffset();

          szBuffer = "end";
          AddString(szBuffer);

          AddString("");
        }
        else if (rule.IsGSERule() == true)
        {
          String szParamVariableName, szLine0;

          szBuffer = "if (bSkipNextRules == false) then";
          AddString(szBuffer);

          IncOffset();

          // The parameter list is named after the rule, e.g. tInParams_R for internal name R, and
          // the rule function's return value decides whether later rules are skipped.
          szParamVariableName = String.Format("tInParams_{0}", rule.InternalName);

          szLine0 = String.Format("local {0} = NewGSEParamList()", szParamVariableName);
          AddString(szLine0);

          if (rule.ParamList != null)
          {
            if (rule.ParamList.Count > 0)
            {
              foreach (Param parameter in rule.ParamList)
              {
                szLine0 = String.Format("{0}:AddParam(\"{1}\", {2})", szParamVariableName, parameter.Name, ConvertStringToLuaStyle(parameter.Value));
                AddString(szLine0);
              }
            }
          }

          szLine0 = String.Format("bSkipNextRules = {0}({1})", rule.InternalName, szParamVariableName);
          AddString(szLine0);

          DecOffset();

          szLine0 = "end";
          AddString(szLine0);

          AddString("");
        }
      }

      // StandardCallActionsEx runs only when no rule set bSkipNextRules.
      szBuffer = "if (bSkipNextRules == false) then";
      AddString(szBuffer);

      IncOffset();

      szBuffer = "StandardCallActionsEx()";
      AddString(szBuffer);

      DecOffset();

      szBuffer = "end";
      AddString(szBuffer);

      AddString("");

      // This step back closes the if opened around the CheckAndHandleSpecialCall result.
      DecOffset();

      szBuffer = "end";
      AddString(szBuffer);

      AddString("");

      szBuffer = "if (bSkipPostProcessing == false) then";
      AddString(szBuffer);

      IncOffset();

      // PostProcessingEx2 receives the final bSkipNextRules value.
      szBuffer = "PostProcessingEx2(bSkipNextRules)";
      AddString(szBuffer);

      DecOffset();

      szBuffer = "end";
      AddString(szBuffer);

      AddString("");

      // Returns to the indentation of function main() so its closing end starts at column zero.
      DecOffset();

      szBuffer = "end";
      AddString(szBuffer);
    }

    //***********************************************************************

    string SaveCrmRuleCondition(WizardCondition wizardCondition, ref bool rbHasCondition)
    {
      // Builds the text of one condition part for a wizard rule's if line. The candidate
      // sub-conditions come from the first condition parameter when it is a ParamCondition,
      // otherwise from the whole parameter collection; each is selected by a boolean value looked
      // up by its name in ConditionParams. When none is selected it returns an empty string and
      // leaves rbHasCondition untouched.
      string szText = string.Empty;
      string szParameterValueList;
      List<Param> paramProperties = null;

      if (wizardCondition.ConditionParams != null && wizardCondition.ConditionParams.Count > 0)
      {
        ParamCondition paramCondition = wizardCondition.ConditionParams[0] as ParamCondition;
        if (paramCondition != null)
        {
          paramProperties = paramCondition.GetAllPlainParams(2).ToList();
        }
        else
        {
          paramProperties = wizardCondition.ConditionParams.GetAllPlainParams(1).ToList<Param>();
        }
      }

      if (paramProperties != null)
      {
        if (paramProperties.Count > 0)
        {
          Boolean bParamSelected = false;
          Boolean bVal = false;

          foreach (Param paramProperty in paramProperties)
          {
            if (wizardCondition.ConditionParams.GetParamValue(paramProperty.Name, out bVal))
            {
              if (bVal == true)
              {
                bParamSelected = true;
                break;
              }
            }
          }

          if (bParamSelected == false)
          {
            return ("");
          }

          // When an earlier part was written, this part starts on a new line one indentation step
          // deeper than the if, prefixed with and, or with and not for exceptions, e.g. (A() or
          // B()) followed on the next line by and not (C()).
          if (rbHasCondition == true)
          {
            szText += _szEOL;
            szText += _szCurrentOffset;
            szText += _szOffset;

            if (wizardCondition.EType == WizardCondition.EConditionType.Exceptions)
            {
              szText += "and not ";
            }
            else
            {
              szText += "and ";
            }
          }

          // Selected sub-conditions become calls named after the parameter, joined by or for
          // situations and by and for all other types, and the whole part is wrapped in one pair
          // of parentheses, e.g. selected A and B in a situations part give (A() or B()).
          Boolean bFirstParam = true;
          rbHasCondition = true;

          foreach (Param paramProperty in paramProperties)
          {
            Params  parameterValues;
            ParamCategory parameterValueSelector;

            parameterValues = null;

            if (wizardCondition.ConditionParams.GetParamValue(paramProperty.Name, out bVal))
            {
              if (bVal == false)
              {
                continue;
              }
            }
            else
            {
              continue;
            }

            if (bFirstParam == true)
            {
              szText += "(";
              bFirstParam = false;
            }
            else
            {
              if (wizardCondition.EType == WizardCondition.EConditionType.Situations)
              {
                szText += " or ";
              }
              else
              {
                szText += " and ";
              }
            }

            szText += paramProperty.Name;
            szText += "(";

            // A sub-condition that is a ParamCategory passes its child parameters as arguments;
            // any other sub-condition is called with no arguments.
            parameterValueSelector = paramProperty as ParamCategory;
            if (parameterValueSelector != null)
              parameterValues = parameterValueSelector.Params;

            if (parameterValues != null)
            {
              if (parameterValues.Count > 0)
              {
                Boolean bFirstParamValue = true;

                  // DayOfWeek uses only children whose own value is true and joins their names
                  // with spaces into one string argument, e.g. children X and Z selected give
                  // DayOfWeek("X Z").
                  if (paramProperty.Name == "DayOfWeek")
                  {
                    szText += "\"";
                    foreach (Param parameterDescriptorX in parameterValues)
                    {
                      if (wizardCondition.ConditionParams.GetParamValue(parameterDescriptorX.Name, out bVal))
                      {
                        if (bVal == true)
                        {
                          if (bFirstParamValue == true)
                          {
                            bFirstParamValue = false;
                          }
                          else
                          {
                            szText += " ";
                          }

                          szText += parameterDescriptorX.Name;
                        }
                      }
                    }

                    szText += "\"";
                  }
                  else
                  {
                    // Other categories pass every child value, selected or not: booleans unquoted,
                    // everything else escaped and quoted.
                    foreach (Param parameterValue in parameterValues)
                    {
                      if (bFirstParamValue == true)
                      {
                        bFirstParamValue = false;
                      }
                      else
                      {
                        szText += ", ";
                      }

                      if (parameterValue.Type == EParamType.eBool)
                      {
                        szParameterValueList = ConvertBooleanToLuaStyle(parameterValue.Value);

                        szText += szParameterValueList;
                      }
                      else
                      {
                        szText += "\"";

                        szParameterValueList = parameterValue.Value;

                        szParameterValueList = szParameterValueList.Replace("\\", "\\\\");
                        szParameterValueList = szParameterValueList.Replace("\"", "\\\"");
                        szParameterValueList = szParameterValueList.Replace("'", "\\'");
                        szParameterValueList = szParameterValueList.Replace("\n", "\\n");

                        szText += szParameterValueList;
                        szText += "\"";
                      }
                    }
                  } 
              }
            }

            szText += ")";
          }

          szText += ")";
        }
      }

      return (szText);
    }

    //***********************************************************************

    public bool CreateGseScript(GseScript gseScript, Version version, out string scriptCode)
    {
      // Produces a single Lua function for one GSE scheme: BeginGseScript opens the function and
      // its dispatch loop, AddGseBlock adds one branch per block in the order of gseScript.Blocks,
      // and EndGseScript closes the loop and the function. The three must run in this order on the
      // same buffer, because the indentation and the if/elseif chain span all of them. An
      // exception returns false with scriptCode left empty.
      scriptCode = string.Empty;

      Init();

      try
      {
        if (BeginGseScript(gseScript, version)==false)
        {
          return (false);
        }

        foreach (Block block in gseScript.Blocks)
        {
          AddGseBlock(gseScript, block);
        }

        if (EndGseScript(gseScript) == false)
        {
          return (false);
        }

        scriptCode = _szScript.ToString();
      }
      catch (Exception exc)
      {
        exc.ToString();
        return false;
      }

      return true;
    }

    // *******************************************************
    //
    // *******************************************************

    internal bool BeginGseScript(GseScript gseScript, Version version)
    {
      // ResetOffset starts the function at column zero.
      string szBuffer;

      ResetOffset();

      // create a magic comment for GSE script scanning
      AddString("-- $$$GSEScript$$$");

      AddString("-- $$$LuaScript$$$");

      if (gseScript.SchemeType == ESchemeType.Rule)
      {
        szBuffer = string.Format("-- GSE rule: {0}; GSEVersion: {1}", gseScript.Name, gseScript.Version);
      }
      else
      {
        szBuffer = string.Format("-- GSE action: {0}; GSEVersion: {1}", gseScript.Name, gseScript.Version);
      }
      AddString(szBuffer);
      AddString(string.Format("-- Script Version: {0}", version));


      // includes
      List<String> laIncludedActions = new List<String>();

      // Each distinct action named by a run-action block gets one include line; the scheme's own
      // name is excluded, so a scheme that runs itself does not include itself.
      foreach (Block gseBlock in gseScript.Blocks)
      {
        if (gseBlock.BlockTypeEnumValue == EBlockType.eBlockIdRunAction)
        {
          Param parameter;

          parameter = gseBlock.Params.FindParam("szName");
          if (parameter != null)
          {
            if (!(String.IsNullOrEmpty(parameter.Value)))
            {
              if (!(laIncludedActions.Contains(parameter.Value)))
              {
                if (parameter.Value != gseScript.Name)
                {
                  laIncludedActions.Add(parameter.Value);

                  szBuffer = String.Format("-- #include \"{0}.lua\"", parameter.Value);
                  AddString(szBuffer);
                }
              }
            }
          }
        }
      }

      // funcion header
      szBuffer = string.Format("function {0}(tInputParams)", gseScript.Name);
      // The generated function takes tInputParams, the parameter-list object that the calls
      // written by this class build with NewGSEParamList and AddParam.
      AddString(szBuffer);

      IncOffset();

      szBuffer = string.Format("PBXScript.OutputTrace(\"Begin GSE Script ({0}: {1})\")", (gseScript.SchemeType == ESchemeType.Rule ? "Rule" : "Action"), gseScript.Name);
      AddString(szBuffer);
      szBuffer = string.Format("PBXScript.OutputTrace(\"GSEVersion: {0}\")", gseScript.Version);
      AddString(szBuffer);
      szBuffer = string.Format("PBXScript.OutputTrace(\"Script Version: {0}\")", version);
      AddString(szBuffer);
      AddString("");

      // local vars
      szBuffer = string.Format("local ret{0}, {1}, retVal, rcDummy, bWasDisconnect, UseExit", gseScript.Name, VAR_SZSTATE);
      // Rule schemes also declare bRuleResult, which becomes their return value; action schemes
      // return ret followed by the scheme name instead, e.g. retX for a scheme named X.
      if (gseScript.SchemeType == ESchemeType.Rule)
      {
        szBuffer += ", bRuleResult";
      }
      AddString(szBuffer);
      AddString("");

      if (gseScript.SchemeType == ESchemeType.Rule)
      {
        AddString("bRuleResult = false");
      }

      // set the initial block
      Block block = gseScript.GetStartBlock();
      // szState starts at the start block's unique name; without a start block it stays nil, no
      // branch matches, and the final else branch written by EndGseScript ends the loop.
      if (block != null)
      {
        szBuffer = string.Format("{0} = \"{1}\"", VAR_SZSTATE, block.UniqueName);
        AddString(szBuffer);
      }

      // bWasDisconnect lets a disconnect block redirect only once; the eBlockIdDisconnect case
      // below reads it.
      AddString("bWasDisconnect = false");

      AddString("");

      // local or input variables
      List<ScriptVariableDeclaration> lstPrivParams = gseScript.GetPrivateVariables();
      // Private variables are declared in one local statement and then initialised from their
      // defaults by base type: booleans and numbers unquoted, strings escaped and quoted, and in
      // each case a leading '=' makes the default a Lua expression.
      if ((lstPrivParams != null) && (lstPrivParams.Count > 0))
      {
        szBuffer = "local ";
        Boolean bFirstVar = true;
        foreach (ScriptVariableDeclaration privVar in lstPrivParams)
        {
          if (!string.IsNullOrEmpty(privVar.Name))
          {
            if (!bFirstVar)
            {
              szBuffer += ", ";
            }
            else
            {
              bFirstVar = false;
            }

            szBuffer += privVar.Name;
          }
        }

        AddString(szBuffer);
        AddString("");

        foreach (ScriptVariableDeclaration privVar in lstPrivParams)
        {
          if (!string.IsNullOrEmpty(privVar.Name))
          {
            string szVal;
            if (privVar.Type.CompareBaseType() == EParamType.eBool)
            {
              szVal = ConvertBooleanToLuaStyle(privVar.DefaultValue);
            }
            else if (privVar.Type.CompareBaseType() == EParamType.eString)
            {
              szVal = ConvertStringToLuaStyle(privVar.DefaultValue);
            }
            else
            {
              szVal = ConvertNumericToLuaStyle(privVar.DefaultValue);
            }

            szBuffer = string.Format("{0} = {1}", privVar.Name, szVal);
            AddString(szBuffer);
          }
        }

        AddString("");
      }

      // local or input variables
      List<ScriptVariableDeclaration> lstParams = gseScript.GetPublicParameters();
      // Public parameters become locals read from tInputParams by name, falling back to the
      // declared default, and each value is traced; EndGseScript writes them back.
      if ((lstParams != null) && (lstParams.Count > 0))
      {
        szBuffer = "local ";
        Boolean bFirstVar = true;
        AddString("PBXScript.OutputTrace(\"Input parameters:\")");
        foreach (ScriptVariableDeclaration param in lstParams)
        {
          if (!string.IsNullOrEmpty(param.Name))
          {
            if (!bFirstVar)
            {
              szBuffer += ", ";
            }
            else
            {
              bFirstVar = false;
            }

            szBuffer += param.Name;
          }
        }

        AddString(szBuffer);
        AddString("");

        AddString("-- extract input parameters");
        foreach (ScriptVariableDeclaration param in lstParams)
        {
          string szVal;

          szVal = ConvertStringToLuaStyle(param.DefaultValue);

          // For example, a public parameter p with default a gives p =
          // tInputParams:GetParamValueByName("p", "a").
          szBuffer = string.Format("{0} = tInputParams:GetParamValueByName(\"{1}\", {2})", param.Name, param.Name, szVal);
          AddString(szBuffer);
          szBuffer = string.Format("PBXScript.OutputTrace(\"{0} = \", {1})", param.Name, param.Name);
          AddString(szBuffer);
        }
        AddString("");
      }

      AddString("");
      // Every block branch sits inside this loop; each pass runs one block, and a Lua break leaves
      // it.
      AddString("while true do");

      IncOffset();

      return true;
    }

    // *******************************************************
    //
    // *******************************************************

    internal bool AddGseBlock(GseScript gseScript, Block block)
    {
      // Writes the branch for one block: a test of szState against the block's unique name, a
      // trace line, and code chosen by block type. Most types end with transitions from
      // SetNextGseScriptState, which set szState for the next pass of the loop; end, skip and
      // unconnected disconnect blocks break out of the loop instead.
      string szBuffer, szFunctionName, szParams, szRetVar;
      bool bDoConvertParam = true;
      List<Param> lstGSEParams = null;

      // The counter is raised before the block is written, so the first block is number 1.
      _UniqueBlockNumber++;
      AddString("");
      AddString("-- ////////////////////////");

      if (_bFirstBlock)
      {
        _bFirstBlock = false;
        szBuffer = string.Format("if ({0} == \"{1}\") then", VAR_SZSTATE, block.UniqueName);
      }
      else
      {
        szBuffer = string.Format("elseif ({0} == \"{1}\") then", VAR_SZSTATE, block.UniqueName);
      }
      AddString(szBuffer);

      IncOffset();

      // Each pass traces the block's unique and internal name, so the path taken can be followed
      // in the PBX trace.
      szBuffer = string.Format("PBXScript.OutputTrace(\"  case [{0}]  ({1})\")", block.UniqueName, block.InternalName);
      AddString(szBuffer);

      switch (block.BlockTypeEnumValue)
      {
        // A start block calls its function without arguments and branches on the result.
        case EBlockType.eBlockIdStart:
          szFunctionName = block.FunctionName;
          szParams = string.Empty;

          szBuffer = string.Format("retVal = {0}({1})", szFunctionName, szParams);
          AddString(szBuffer);

          SetNextGseScriptState(gseScript, block);

          break;

        case EBlockType.eBlockIdEnd:
          // An end block makes a rule succeed, or for an action stores the configured
          // szReturnValue in the return variable, then leaves the loop.
          if (gseScript.SchemeType == ESchemeType.Rule)
          {
            AddString("bRuleResult = true");
          }
          else
          {
            // no need to do any further processing.
            // calling of the subsequent rules or actions is dependent on the returned values of the associated functions
            Param parameter = block.Params.FindParam("szReturnValue");
            if (parameter != null)
            {
              szBuffer = string.Format("ret{0} = {1}", gseScript.Name, ConvertStringToLuaStyle(parameter.Value));
              AddString(szBuffer);
            }
          }
          
          AddString("break");

          break;

        case EBlockType.eBlockIdSetVar:
          ScriptBlockSetVar(gseScript, block);
          break;

        case EBlockType.eBlockIdSkip:
          // no need to do any further processing.
          // calling of the subsequent rules or actions is dependent on the returned values of the associated functions
          if (gseScript.SchemeType == ESchemeType.Rule)
          {
            // A skip block makes a rule fail before leaving the loop.
            AddString("bRuleResult = false");
          }

          AddString("break");

          break;

        case EBlockType.eBlockIdDisconnect:
          // A disconnect block with a connected first output jumps there the first time and sets
          // bWasDisconnect; reaching a disconnect block again breaks the loop, with a rule
          // reporting success, so the scheme cannot cycle through it repeatedly. Without a
          // connected output it only breaks.
          if ((block.Outputs != null) && (block.Outputs.Count > 0))
          {
            if (block.Outputs[0].DestinationBlockId >= 0)
            {
              Block destBlock = gseScript.GetBlock(block.Outputs[0].DestinationBlockId);

              AddString("if (bWasDisconnect ~= true) then");

              szBuffer = string.Format("  {0} = \"{1}\"", VAR_SZSTATE, destBlock.UniqueName);
              AddString(szBuffer);
              AddString("  bWasDisconnect = true");
              AddString("else");
              AddString("  PBXScript.OutputTrace(\"GSE anti-LOOP script executed\")");
              if (gseScript.SchemeType == ESchemeType.Rule)
              {
                AddString("  bRuleResult = true");
              }
              AddString("  break");
              AddString("end");

              // This break ends the C# switch case, not the Lua loop.
              break;
            }
          }
          
          AddString("break");
          break;

        case EBlockType.eBlockIdRunAction:
          ScriptBlockRunAction(gseScript, block);
          break;

        case EBlockType.eBlockIdSituation:
        case EBlockType.eBlockIdCalls:
        case EBlockType.eBlockIdTimes:
          ScriptBlockCondition(gseScript, block);
          break;

        case EBlockType.eBlockIdMultiSound:
          ScriptBlockMultiSound(gseScript, block);
          break;

        // An insert-script block gets only its branch header and trace line.
        case EBlockType.eBlockIdInsertScript:
          break;

        // Any other block type becomes a call of block.FunctionName with its ordered parameters as
        // arguments, e.g. retVal = F("a", true); parameters that name a variable are also added to
        // the left side, e.g. retVal, x = F(x).
        default:
          szBuffer = string.Empty;
          szFunctionName = block.FunctionName;
          szParams = string.Empty;
          szRetVar = VAR_RETVAL;
          lstGSEParams = block.Params.GetAllOrderdParams();
          if ((lstGSEParams != null) && (lstGSEParams.Count > 0))
          {
            Boolean bFirstParam = true;

            foreach (Param parameter in lstGSEParams)
            {
              if (bFirstParam)
              {
                bFirstParam = false;
              }
              else
              {
                szParams += ", ";
              }

              if (parameter.IsExpressionValue == true)
              {
                StringBuilder szLuaStatement = new StringBuilder();
                ExpressionCodeGenerator expressionCodeGenerator;
                ParamType paramType;
                string szText;

                expressionCodeGenerator = new ExpressionCodeGenerator();
                paramType = parameter as ParamType;
                if (expressionCodeGenerator.GenerateLuaExpression(paramType.Expression, szLuaStatement) == false)
                {
                  if (szParams.EndsWith(", "))
                  {
                    szParams = szParams.Remove(szParams.Length - 2);
                  }
                  else
                  {
                    bFirstParam = true;
                  }
                  continue;
                }
                szText = szLuaStatement.ToString().Trim();
                if ((szText.StartsWith("(")) && (szText.EndsWith(")")))
                {
                  szText = szText.Substring(1, szText.Length - 2);
                }

                szParams += szText;

                // For compare blocks the expression text is also traced before the call; the trace
                // line waits in szBuffer until just before the call is written.
                if (block.BlockTypeEnumValue == EBlockType.eBlockIdCompare)
                {
                  szBuffer = "PBXScript.OutputTrace(\"    eval: \", " + ConvertStringToLuaStyle(szText) + ")"; 
                }
              }
              else if (parameter.Type == EParamType.eDate)
              {
                // Dates and times are formatted with fixed patterns and quoted; a value that does
                // not parse is quoted as it stands.
                szParams += "\"";

                DateTime dt;
                if (parameter.TryGetDateTimeValue(out dt))
                {
                  // date is formed like "21.03.2016"
                  szParams += dt.ToString("dd.MM.yyyy");
                }
                else
                {
                  szParams += parameter.Value;
                }

                szParams += "\"";
              }
              else if (parameter.Type == EParamType.eTime)
              {
                szParams += "\"";

                DateTime dt;
                if (parameter.TryGetDateTimeValue(out dt))
                {
                  // time is formed like "19:51:00"
                  szParams += dt.ToString("HH:mm:ss");
                }
                else
                {
                  szParams += parameter.Value;
                }

                szParams += "\"";
              }
              else if (parameter.Name == "bUseDTMFMask")
              {
                // bUseDTMFMask is not passed as an argument: the separator written for it is
                // removed again, and its value only decides whether the following fMask is passed
                // as its mask text or as an empty string. Only the exact text False disables the
                // mask, and the flag returns to true after fMask, so bUseDTMFMask must come before
                // fMask in the ordered list to have any effect.
                bDoConvertParam = ((parameter.Value == "False") ? (false) : (true));

                int iLen;

                if (szParams.EndsWith(", "))
                {
                  iLen = szParams.Length;
                  if (iLen > 2)
                  {
                    szParams = szParams.Remove(iLen - 2, 2);
                  }
                }
              }
              else if (parameter.Name == "fMask")
              {
                if (!bDoConvertParam)
                {
                  szParams += "\"\"";
                }
                else
                {
                  szParams += "\"" + parameter.Value + "\"";
                }

                bDoConvertParam = true;
              }
              else if (parameter.Name == "szVarName" ||
                       parameter.Name == "rszVariableName" ||
                       parameter.Name == "rszVarToSaveTmpFileName" ||
                       parameter.Name == "szVariableToPlay")
              {
                // Variable-name parameters are passed as bare Lua names and also added to the
                // assignment target, so the function's additional return value lands in that
                // variable; an empty name uses rcDummy.
                if (string.IsNullOrEmpty(parameter.Value))
                {
                  szParams += "rcDummy";
                  szRetVar += ", rcDummy";
                }
                else
                {
                  szParams += parameter.Value;
                  szRetVar += "," + " " + parameter.Value;
                }
              }
              else if (parameter.Type == EParamType.eBool)
              {
                szParams += ConvertBooleanToLuaStyle(parameter.Value);
              }
              else
              {
                szParams += ConvertStringToLuaStyle(parameter.Value);
              }
            }
          }

          if (!string.IsNullOrEmpty(szBuffer))
          {
            AddString(szBuffer);
            szBuffer = string.Empty;
          }
          szBuffer = string.Format("{0} = {1}({2})", szRetVar, szFunctionName, szParams);
          AddString(szBuffer);
          // For compare blocks retVal is passed through CheckIfCallIsDisconnected before the
          // transitions test it.
          if (block.BlockTypeEnumValue == EBlockType.eBlockIdCompare)
          {
            szBuffer = string.Format("retVal = CheckIfCallIsDisconnected(retVal)");
            AddString(szBuffer);
          }

          SetNextGseScriptState(gseScript, block);

          break;
      }

      DecOffset();

      AddString("");

      return true;
    }

    // *******************************************************
    //
    // *******************************************************

    internal bool EndGseScript(GseScript gseScript)
    {
      // Closes the dispatch chain with an else branch that breaks on an unknown state, closes the
      // while loop and writes the public parameters back into tInputParams so the caller sees
      // their final values. It then returns bRuleResult for a rule or the ret variable for an
      // action and closes the function; its two DecOffset calls undo the two IncOffset calls of
      // BeginGseScript.
      string szBuffer;

      AddString("");
      AddString("-- #########################");
      AddString("else");
      IncOffset();
      AddString("-- Something wrong");
      AddString("break");
      DecOffset();

      AddString("end");
      AddString("");

      DecOffset();

      AddString("end");

      AddString("");

      // local or input variables
      List<ScriptVariableDeclaration> lstParams = gseScript.GetPublicParameters();
      if ((lstParams != null) && (lstParams.Count > 0))
      {
        AddString("-- update input parameters");
        foreach (ScriptVariableDeclaration param in lstParams)
        {
          szBuffer = string.Format("tInputParams:UpdateParamValue(\"{0}\", {1})", param.Name, param.Name);
          AddString(szBuffer);
        }
        AddString("");
      }

      if (gseScript.SchemeType == ESchemeType.Rule)
      {
        szBuffer = string.Format("return {0}", VAR_RULERESULT);
        AddString(szBuffer);
      }
      else
      {
        szBuffer = string.Format("return ret{0}", gseScript.Name);
        AddString(szBuffer);
      }
      DecOffset();

      szBuffer = string.Format("end", gseScript.Name);
      AddString(szBuffer);

      return true;
    }

    // *******************************************************
    //
    // *******************************************************

    void SetNextGseScriptState(GseScript gseScript, Block block)
    {
      // Writes an if/elseif chain that compares retVal with each output's OutMapping in output
      // order and sets szState to the connected block's unique name; an unconnected output breaks
      // the loop, and an unmatched retVal traces an error and breaks. OutMapping is inserted as
      // raw Lua text, not quoted, and a block without outputs gets no transitions.
      string szBuffer;
      int iBlockIdDefThen = -1;

      // For a days block the eighth output acts as a default: any other unconnected output goes to
      // its destination instead of breaking, e.g. with output 3 unconnected and output 8 leading
      // to block B, the branch for output 3 sets szState to B's unique name.
      if (block.BlockTypeEnumValue == EBlockType.eBlockIdDays)
      {
        if (block.Outputs.Count >= 8)
        {
          iBlockIdDefThen = block.Outputs[7].DestinationBlockId;
        }
      }

      if ((block.Outputs != null) && (block.Outputs.Count > 0))
      {
        for(int i = 0; i < block.Outputs.Count; i++)
        {
          Output output;

          output = block.Outputs[i];

          if (i == 0)
          {
            szBuffer = string.Format("if ({0} == {1}) then", VAR_RETVAL, output.OutMapping);
            AddString(szBuffer);
          }
          else
          {
            szBuffer = string.Format("elseif ({0} == {1}) then", VAR_RETVAL, output.OutMapping);
            AddString(szBuffer);
          }

          IncOffset();

          if (output.DestinationBlockId >= 0)
          {
            Block destBlock;
            destBlock = gseScript.GetBlock(output.DestinationBlockId);
            szBuffer = string.Format("{0} = \"{1}\"", VAR_SZSTATE, destBlock.UniqueName);
          }
          else
          {
            if (iBlockIdDefThen >= 0)
            {
              Block destBlock;
              destBlock = gseScript.GetBlock(iBlockIdDefThen);
              szBuffer = string.Format("{0} = \"{1}\"", VAR_SZSTATE, destBlock.UniqueName);
            }
            else
            {
              szBuffer = "break";
            }
          }

          AddString(szBuffer);

          DecOffset();
        }

        AddString("else");
        IncOffset();

        szBuffer = string.Format("PBXScript.OutputTrace(\"Error: Abnormal case thread \\'{0}\\' : retVal=\", retVal)", block.UniqueName);
        AddString(szBuffer);
        AddString("break");

        DecOffset();
        AddString("end");
      }
    }

    // *******************************************************
    //
    // *******************************************************

    void ScriptBlockSetVar(GseScript gseScript, Block block)
    {
      // Writes one assignment per plain parameter of the block, each followed by a trace of the
      // same assignment, then sets retVal to the first output's mapping so the first output is
      // taken unless CheckIfCallIsDisconnected changes the value.
      string szBuffer;
      string szVarName;
      string szVarValue;

      List<Param> allParameters = block.Params.GetAllPlainParams();

      if ((allParameters != null) && (allParameters.Count > 0))
      {
        foreach (Param parameter in allParameters)
        {
          StringBuilder  szLuaStatement;
          ExpressionCodeGenerator expressionCodeGenerator;

          szLuaStatement = new StringBuilder();
          expressionCodeGenerator = new ExpressionCodeGenerator();

          ParamVariableAssigment parameterVariableAssignment = parameter as ParamVariableAssigment;

          szVarName = parameterVariableAssignment.Name;
          szVarValue = null;

          // An expression that cannot be generated skips that assignment; an empty value also
          // writes nothing.
          if (parameterVariableAssignment.IsExpressionValue == true)
          {
            if (expressionCodeGenerator.GenerateLuaExpression(parameterVariableAssignment.Expression, szLuaStatement) == false)
            {
              continue;
            }
            szVarValue = szLuaStatement.ToString().Trim();
          }
          else
          {
            szVarValue = parameterVariableAssignment.Value;
          }

          if (!string.IsNullOrEmpty(szVarValue))
          {
            if (parameterVariableAssignment.Type == EParamType.eBool)
            {
              szBuffer = string.Format("{0} = {1}", szVarName, ConvertBooleanToLuaStyle(szVarValue));
              AddString(szBuffer);

              szBuffer = string.Format("    exp: {0} = {1}", szVarName, ConvertBooleanToLuaStyle(szVarValue));
            }
            else if (parameterVariableAssignment.Type.CompareBaseType() == EParamType.eString)
            {
              // Literal strings are escaped and quoted, string expressions are used as generated,
              // and other non-boolean types are written as they are.
              if (parameterVariableAssignment.IsExpressionValue == false)
              {
                szVarValue = "\"" + EscapeLuaString(szVarValue) + "\"";
              }
              szBuffer = string.Format("{0} = {1}", szVarName, szVarValue);
              AddString(szBuffer);

              szBuffer = string.Format("    exp: {0} = {1}", szVarName, szVarValue);
            }
            else
            {
              szBuffer = string.Format("{0} = {1}", szVarName, szVarValue);
              AddString(szBuffer);

              szBuffer = string.Format("    exp: {0} = {1}", szVarName, szVarValue);
            }

            // The trace text is the assignment itself prefixed with exp:, wrapped into a Lua
            // string literal.
            szBuffer = "PBXScript.OutputTrace(" + ConvertStringToLuaStyle(szBuffer) + ")";
            AddString(szBuffer);
          }
        }
      }

      szBuffer = string.Empty;
      AddString(szBuffer);

      if ((block.Outputs != null) && (block.Outputs.Count > 0))
      {
        szBuffer = string.Format("retVal = {0}", block.Outputs[0].OutMapping);
        AddString(szBuffer);
      }

      szBuffer = string.Format("retVal = CheckIfCallIsDisconnected(retVal)");
      AddString(szBuffer);

      SetNextGseScriptState(gseScript, block);

      return;
    }

    // *******************************************************
    //
    // *******************************************************

    void ScriptBlockRunAction(GseScript gseScript, Block block)
    {
      // Calls another GSE script named by szName. With nParamCount -1 the call has no arguments;
      // otherwise a local parameter list named tInParams_ plus block number and name is filled
      // with every other block parameter and passed in, values going through
      // ConvertStringToLuaStyle so =x passes the Lua variable x and anything else a quoted string.
      string szBuffer;
      string szParamCount, szRunGseParamListStr, szRunGseFunctionName, szParamName, szParamValue;
      Param parameter;

      // get stuff
      szParamCount = string.Empty;
      szRunGseParamListStr = string.Empty;
      szRunGseFunctionName = string.Empty;

      parameter = block.Params.FindParam("szName");
      if (parameter != null)
      {
        szRunGseFunctionName = parameter.Value;
      }
      parameter = block.Params.FindParam("nParamCount");
      if (parameter != null)
      {
        szParamCount = parameter.Value;
      }

      if (szParamCount == "-1")
      {
        szBuffer = string.Format("{0}()", szRunGseFunctionName);
        AddString(szBuffer);
      }
      else
      {
        szRunGseParamListStr = string.Format("tInParams_{0}_{1}", _UniqueBlockNumber, szRunGseFunctionName);

        szBuffer = string.Format("local {0}", szRunGseParamListStr);
        AddString(szBuffer);

        szBuffer = string.Format("{0} = NewGSEParamList()", szRunGseParamListStr);
        AddString(szBuffer);

        AddString("");

        foreach (Param actionParameter in block.Params)
        {
          if (actionParameter.Name == "szName")
          {
            continue;
          }
          else if (actionParameter.Name == "nParamCount")
          {
            continue;
          }

          szParamName = actionParameter.Name;
          szParamValue = ConvertStringToLuaStyle(actionParameter.Value);

          szBuffer = string.Format("{0}:AddParam(\"{1}\", {2})", szRunGseParamListStr, szParamName, szParamValue);
          AddString(szBuffer);
        }

        AddString("");

        szBuffer = string.Format("retVal = {0}({1})", szRunGseFunctionName, szRunGseParamListStr);
        AddString(szBuffer);

        AddString("");
        
        // After the call, each parameter whose value was =v, with v a private variable of this
        // scheme, copies the called script's updated value back into v, e.g. Target set to =v in
        // block 4 calling F gives v = tInParams_4_F:GetParamValueByName("Target", v). Other values
        // are not read back.
        foreach (Param actionParameter in block.Params)
        {
          if (actionParameter.Name == "szName")
          {
            continue;
          }
          else if (actionParameter.Name == "nParamCount")
          {
            continue;
          }

          szParamName = actionParameter.Name;
          szParamValue = actionParameter.Value ?? string.Empty;

          if (szParamValue.Length > 0)
          {
            if (szParamValue[0] != '=')
            {
              continue;
            }

            szParamValue = szParamValue.Remove(0, 1);

            Boolean bLocalParam = false;

            List<ScriptVariableDeclaration> privateVariables = gseScript.GetPrivateVariables();
            if ((privateVariables != null) && (privateVariables.Count > 0))
            {
              foreach (ScriptVariableDeclaration privateVariable in privateVariables)
              {
                if (privateVariable.Name == szParamValue)
                {
                  bLocalParam = true;
                  break;
                }
              }
            }

            if (bLocalParam)
            {
              szBuffer = string.Format("{0} = {1}:GetParamValueByName(\"{2}\", {3})", szParamValue, szRunGseParamListStr, szParamName, szParamValue);
              AddString(szBuffer);
            }
          }
        }
        AddString("");
      }

      // The called script's return strings "1" to "9" are translated to the Lua variables
      // gseStateKey1 to gseStateKey9 and anything else to gseStateExecuted, then
      // SetNextGseScriptState compares the result with the output mappings. Without outputs the
      // loop breaks after the call.
      if ((block.Outputs != null) && (block.Outputs.Count > 0))
      {
        AddString("if (retVal == \"1\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY1);
        AddString(szBuffer);

        AddString("elseif (retVal == \"2\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY2);
        AddString(szBuffer);

        AddString("elseif (retVal == \"3\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY3);
        AddString(szBuffer);

        AddString("elseif (retVal == \"4\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY4);
        AddString(szBuffer);

        AddString("elseif (retVal == \"5\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY5);
        AddString(szBuffer);

        AddString("elseif (retVal == \"6\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY6);
        AddString(szBuffer);

        AddString("elseif (retVal == \"7\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY7);
        AddString(szBuffer);

        AddString("elseif (retVal == \"8\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY8);
        AddString(szBuffer);

        AddString("elseif (retVal == \"9\") then");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEKEY9);
        AddString(szBuffer);

        AddString("else");
        szBuffer = string.Format("    retVal = {0}", VAR_GSESTATEEXECUTED);
        AddString(szBuffer);
        AddString("end");
        AddString("");

        szBuffer = string.Format("retVal = CheckIfCallIsDisconnected(retVal)");
        AddString(szBuffer);
        AddString("");

        SetNextGseScriptState(gseScript, block);
      }
      else
      {
        AddString("");
        AddString("break");
      }
    }

    // *******************************************************
    //
    // *******************************************************

    void ScriptBlockCondition(GseScript gseScript, Block block)
    {
      // Builds one argument for the block's function from the selected sub-conditions, each a call
      // named after the parameter, joined by or for situation blocks and by and for calls and
      // times blocks, e.g. retVal = F(A() or B("x")). Sub-conditions whose boolean value is
      // missing or false are skipped; with none selected the function is called without arguments.
      string szBuffer, szFunctionName, szParameterValueList;
      List<Param> paramProperties = null;

      paramProperties = block.Params.GetAllPlainParams(2);

      szBuffer = string.Empty;
      if ((paramProperties != null) && (paramProperties.Count > 0))
      {
        Boolean bFirstParam = true;

        for(int parameterIndex = 0; parameterIndex < paramProperties.Count; parameterIndex++)
        {
          Boolean bVal;
          Param parameterDescriptor;
          Params parameterValues;

          parameterDescriptor = paramProperties[parameterIndex];
          parameterValues = null;

          if (parameterDescriptor.TryGetBoolValue(out bVal) == false)
          {
            continue;
          }

          if (bVal == false)
          {
            continue;
          }

          if (bFirstParam == true)
          {
            bFirstParam = false;
          }
          else
          {
            if (block.BlockTypeEnumValue == EBlockType.eBlockIdSituation)
            {
              szBuffer += " or ";
            }
            else
            {
              szBuffer += " and ";
            }
          }

          szBuffer += parameterDescriptor.Name;
          szBuffer += "(";

          ParamCategory parameterValueSelector = parameterDescriptor as ParamCategory;
          if (parameterValueSelector != null)
            parameterValues = parameterValueSelector.Params;

          if (parameterValues != null &&
              parameterValues.Count > 0)
          {
            Boolean bFirstParamValue = true;

            // As in SaveCrmRuleCondition, DayOfWeek joins the names of its true children with
            // spaces into one string, while other categories pass all child values, booleans
            // unquoted and the rest escaped and quoted.
            if (parameterDescriptor.Name == "DayOfWeek")
            {
              szBuffer += "\"";
              foreach (Param parameterValue in parameterValues)
              {
                if (parameterValue.TryGetBoolValue(out bVal))
                {
                  if (bVal)
                  {
                    if (bFirstParamValue)
                    {
                      bFirstParamValue = false;
                    }
                    else
                    {
                      szBuffer += " ";
                    }

                    szBuffer += parameterValue.Name;
                  }
                }
              }
              szBuffer += "\"";
            }
            else
            {
              foreach (Param parameterValue in parameterValues)
              {
                if (bFirstParamValue == true)
                {
                  bFirstParamValue = false;
                }
                else
                {
                  szBuffer += ", ";
                }

                if (parameterValue.Type == EParamType.eBool)
                {
                  szParameterValueList = ConvertBooleanToLuaStyle(parameterValue.Value);
                  szBuffer += szParameterValueList;
                }
                else
                {
                  // Values are quoted and escaped here.
                  szBuffer += "\"";
                  szParameterValueList = EscapeLuaString(parameterValue.Value);
                  szBuffer += szParameterValueList;
                  szBuffer += "\"";
                }
              }
            }
          }

          szBuffer += ")";
        }
      }

      szFunctionName = block.FunctionName;

      String szParams = szBuffer;

      szBuffer = string.Format("retVal = {0}({1})", szFunctionName, szParams);
      AddString(szBuffer);

      szBuffer = string.Format("retVal = CheckIfCallIsDisconnected(retVal)");
      AddString(szBuffer);

      SetNextGseScriptState(gseScript, block);
    }

    // *******************************************************
    //
    // *******************************************************

    void ScriptBlockMultiSound(GseScript gseScript, Block block)
    {
      // Emits one play call per entry of the PlaySoundList parameter. All calls share the general
      // settings read here: the DTMF mask, which is empty unless bUseDTMFMask is set, the store
      // flag, the target variable with rcDummy when empty, the reset flag and the play-control
      // flag.
      string szBuffer, szFunctionName, szParameterValueList, szFmasks, szStoreToVar, szVarName, szResetVarContent, szPlayCtrlButtons;
      Boolean bUseMask = false;

      // get the general parameters

      szFunctionName = block.FunctionName;

      bUseMask = false;
      block.Params.GetParamValue("bUseDTMFMask", out bUseMask);

      if (bUseMask)
      {
        szBuffer = string.Empty;
        block.Params.GetParamValue("fMask", out szBuffer);
        szFmasks = "\"" + szBuffer + "\"";
      }
      else
      {
        szFmasks = "\"\"";
      }

      szBuffer = string.Empty;
      block.Params.GetParamValue("bStoreToVariable", out szBuffer);
      szStoreToVar = ConvertBooleanToLuaStyle(szBuffer);

      szBuffer = string.Empty;
      block.Params.GetParamValue("rszVariableName", out szBuffer);
      szVarName = szBuffer;
      if (String.IsNullOrEmpty(szVarName))
      {
        szVarName = "rcDummy";
      }

      szBuffer = string.Empty;
      block.Params.GetParamValue("bResetVariableContent", out szBuffer);
      szResetVarContent = ConvertBooleanToLuaStyle(szBuffer);

      szBuffer = string.Empty;
      block.Params.GetParamValue("bPlayControl", out szBuffer);
      szPlayCtrlButtons = ConvertBooleanToLuaStyle(szBuffer);

      // retVal starts at gseStateNoPlayed and is passed into and returned from every call, so each
      // call sees the previous call's result and the last result is what the transitions test.
      szBuffer = string.Format("retVal = {0}", VAR_GSESTATENOPLAYED);
      AddString(szBuffer);

      ParamConditionValues parameterCondition = null;
      Param parameter = block.Params.FindParam("PlaySoundList");
      if (parameter != null)
      {
        parameterCondition = parameter as ParamConditionValues;
      }

      if (parameterCondition != null)
      {
        if (parameterCondition.ConditionParamList != null)
        {
          foreach (ConditionParamList parameterConditionItem in parameterCondition.ConditionParamList)
          {
            szParameterValueList = string.Empty;
            szParameterValueList += VAR_RETVAL;
            szParameterValueList += ", " + szFmasks;
            szParameterValueList += ", " + szStoreToVar;
            szParameterValueList += ", " + szVarName;
            szParameterValueList += ", " + szResetVarContent;
            szParameterValueList += ", " + szPlayCtrlButtons;

            // An entry without an expression, or one whose expression cannot be generated, gets
            // the condition false.
            string szPlayCondition = "false";
            if (parameterConditionItem.Expression != null)
            {
              StringBuilder szLuaStatement = new StringBuilder();
              ExpressionCodeGenerator expressionCodeGenerator = new ExpressionCodeGenerator();
              if (expressionCodeGenerator.GenerateLuaExpression(parameterConditionItem.Expression, szLuaStatement) == true)
              {
                szPlayCondition = szLuaStatement.ToString().Trim();
              }
            }
            szParameterValueList += ", " + szPlayCondition;

            szBuffer = string.Empty;
            // The sound is either a generated expression without its outer parentheses or the raw
            // value in quotes.
            parameter = parameterConditionItem.Params.FindParam("szSound");
            if (parameter != null)
            {
              if (parameter.IsExpressionValue == true)
              {
                StringBuilder szLuaStatement = new StringBuilder();
                ExpressionCodeGenerator expressionCodeGenerator;
                ParamType paramType;

                expressionCodeGenerator = new ExpressionCodeGenerator();
                paramType = parameter as ParamType;
                if (expressionCodeGenerator.GenerateLuaExpression(paramType.Expression, szLuaStatement) == true)
                {
                  szBuffer = szLuaStatement.ToString().Trim();
                  if ((szBuffer.StartsWith("(")) && (szBuffer.EndsWith(")")))
                  {
                    szBuffer = szBuffer.Substring(1, szBuffer.Length - 2);
                  }
                  szParameterValueList += ", " + szBuffer;
                }
              }
              else
              {
                szBuffer = parameter.Value;
                szParameterValueList += ", \"" + szBuffer + "\"";
              }
            }

            szBuffer = string.Empty;
            parameterConditionItem.Params.GetParamValue("bSkipBegining", out szBuffer);
            szParameterValueList += ", " + ConvertBooleanToLuaStyle(szBuffer);

            szBuffer = string.Empty;
            parameterConditionItem.Params.GetParamValue("nSkipSeconds", out szBuffer);
            // A missing skip time is passed as 0; otherwise the value goes through
            // ConvertStringToLuaStyle and is therefore quoted unless it starts with '='.
            if (String.IsNullOrEmpty(szBuffer))
            {
              szParameterValueList += ", " + "0";
            }
            else
            {
              szParameterValueList += ", " + ConvertStringToLuaStyle(szBuffer);
            }

            // Each line has the form retVal, v = F(retVal, mask, store, v, reset, control,
            // condition, sound, skipBeginning, skipSeconds).
            szBuffer = string.Format("retVal, {0} = {1}({2})", szVarName, szFunctionName, szParameterValueList);
            AddString(szBuffer);
          }
        }
      }

      SetNextGseScriptState(gseScript, block);
    }

    // *******************************************************
    //
    // *******************************************************

    private void AddString(string szStr)
    {
      // Empty or null text writes a bare line ending with no indentation, so blank lines carry no
      // trailing spaces.
      if (string.IsNullOrEmpty(szStr))
        _szScript.Append(_szEOL);
      else
        _szScript.Append(_szCurrentOffset + szStr + _szEOL);
    }

    private void IncOffset()
    {
      _szCurrentOffset += _szOffset;
    }

    private void DecOffset()
    {
      // Removes one indentation step; calling it more often than IncOffset makes Remove throw
      // ArgumentOutOfRangeException.
      _szCurrentOffset = _szCurrentOffset.Remove(_szCurrentOffset.Length - _szOffset.Length);
    }

    private void ResetOffset()
    {
      // _szStartOffset is empty after Init, so this returns to column zero.
      _szCurrentOffset = _szStartOffset;
    }

    // *******************************************************
    //
    // *******************************************************

    private string ConvertBooleanToLuaStyle(string szSrc)
    {
      // A leading '=' marks a Lua variable or expression and is stripped; true and false in any
      // letter case become Lua literals, e.g. "True" gives true and "=bFlag" gives bFlag. Other
      // text is returned unchanged. szSrc must not be null, since its Length is read.
      string sz = szSrc;

      if (sz.Length > 0)
      {
        if (sz[0] == '=')
        {
          sz = sz.Remove(0, 1);
          if (sz.Length == 0)
          {
            sz = "\\\"\\\"";
          }
        }
      }

      if (sz.ToLower() == "true")
      {
        sz = "true";
      }
      else if (sz.ToLower() == "false")
      {
        sz = "false";
      }

      return (sz);
    }

    // *******************************************************
    //
    // *******************************************************

    private string ConvertStringToLuaStyle(string szSrc)
    {
      // Null gives an empty Lua string. A leading '=' returns the rest as raw Lua text, with a
      // lone '=' giving an empty string literal; any other value is escaped and quoted, e.g. it's
      // becomes "it\'s".
      string sz = szSrc;

      if (szSrc == null)
      {
        return ("\"\"");
      }
      if ((sz.Length > 0) && (sz[0] == '='))
      {
        sz = sz.Remove(0, 1);
        if (sz.Length == 0)
        {
          sz = "\"\"";
        }
      }
      else
      {
        // Escape known special characters to be able to translate them back to usable values
        sz = sz.Replace("\\", "\\\\");
        sz = sz.Replace("\"", "\\\"");
        sz = sz.Replace("'", "\\'");
        // Surround string by quotes which is required by LUA
        sz = sz.Insert(0, "\"");
        sz = sz + "\"";
        // Newlines are replaced after quoting; the added quotes contain none, so the result equals
        // replacing them first.
        sz = sz.Replace("\n", "\\n");
      }

      return (sz);
    }

    // *******************************************************
    //
    // *******************************************************

    private string ConvertNumericToLuaStyle(string szSrc)
    {
      // Numbers are written unquoted; null gives 0 and a leading '=' is stripped so the rest is
      // used as a Lua expression.
      string sz = szSrc;

      if (szSrc == null)
      {
        return ("0");
      }
      if (sz.Length > 0)
      {
        if (sz[0] == '=')
        {
          sz = sz.Remove(0, 1);
        }
      }

      return (sz);
    }

    private string EscapeLuaString(string szSrc)
    {
      // Applies the same escaping as ConvertStringToLuaStyle without adding quotes and treats null
      // as empty; backslashes are doubled first so the ones added by later replacements are not
      // escaped twice.
      return (szSrc ?? string.Empty).Replace("\\", "\\\\").Replace("\"", "\\\"").Replace("'", "\\'").Replace("\n", "\\n");
    }
  }
}
