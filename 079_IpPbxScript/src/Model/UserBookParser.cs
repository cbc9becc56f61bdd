/*
 * Parses a line-based user book script into a UserBook. Init stores the content, the target book
 * and the validation context. ParseFile then reads trimmed lines through one shared StringReader
 * and dispatches on the Version, Available, Active and End Book headers. On Version, a second pass
 * over the whole content creates an empty WizardActionSequence for each Wizard Action line. The
 * Available section later fills these sequences by name with actions from the context's ActionList
 * and adds rule declarations with properties, conditions and the sequence to run. Each handler
 * advances the shared reader to its own end marker, so where one stops decides where the next
 * starts.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.IO;
using IpPbx.Script.Model.Validation;
using SWConfigDataSharedLib.Tracing;
using System.Diagnostics;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.Parameters;

namespace IpPbx.Script.Model
{
	/// <summary>
	/// One instance parses one content string per Init; its state lives in instance fields, except
	/// the trace switch, which is static.
	/// </summary>
	public class UserBookParser
	{
		// the const strings are used to track when to extraxt information from the
		// file and when e.g. a wizardaction section begins and when it stops
		private const string KVersion                   = "Version";
		private const string KBook                      = "Book";
		private const string KEndBook                   = "End Book";
		private const string KAvailable                 = "Available";
		private const string KEndAvailable              = "End Available";
		private const string KWizardAction              = "Wizard Action";
		private const string KEndWizardAction           = "End Action";
		private const string KSequence                  = "Sequence";
		private const string KEndSequence               = "End Sequence";
		private const string KWizardRule                = "Wizard Rule";
		private const string KEndRule                   = "End Rule";
		private const string KGSERule					= "GSE_400 PARAMERIZED Rule";
		private const string KProperties                = "Properties";
		private const string KEndProperties             = "End Properties";
		private const string KDescription				= "Description";
		private const string KEndDescription			= "End Description";
		private const string KGSEParams					= "GSEParams";
		private const string KEndGSEParams				= "End GSEParams";
		private const string KIf                        = "If";
		private const string KEndIf                     = "End If";
		private const string KSituations                = "Situations";
		private const string KEndSitutations            = "End Situations";
		private const string KCalls                     = "Calls";
		private const string KEndCalls                  = "End Calls";
		private const string KTimes                     = "Times";
		private const string KEndTimes                  = "End Times";
		private const string KExceptions                = "Exceptions";
		private const string KEndExceptions             = "End Exceptions";
		private const string KThen                      = "Then";
		private const string KActive                    = "Active";
		private const string KEndActive                 = "End Active";


		static STraceInfo traceInfo = new STraceInfo(new TraceSwitch("UBP","UBP"), typeof(UserBookParser));

		/// <summary>
		/// ctor
		/// </summary>
		/// 
		public UserBookParser()
		{
			//does nothing
		}

		/// <summary>
		/// Start the parsing process
		/// Their are some methods that must be called in a specific order, so do not change the order 
		/// </summary>
		/// <returns>false = if somerthing failed true = if everything was parsed succesfully</returns>
		/// 
		private UserBook userBook;
		/// <summary>
		/// This is the single read cursor shared by ParseFile and every Handle method; each handler
		/// leaves it just after its end marker, and the caller resumes reading from there.
		/// </summary>
		private StringReader strReader;

		/// <summary>
		/// The whole content is kept so CreateSequences can scan it with its own reader without
		/// moving strReader.
		/// </summary>
		private string sFileContent;
		/// <summary>
		/// Supplies the ActionList templates and is passed to every SetParamValue, SetParams and
		/// SetParamsValues call, so it must be set through Init before parsing.
		/// </summary>
		public  IValidationContext ValidationContext;

		/// <summary>
		/// Init skript
		/// </summary>
		/// <param name="scontent"></param>
		/// <param name="refUserBook"></param>
		public void Init(String sContent,ref UserBook refUserBook, IValidationContext validationcontext)
		{
			// The level is set on the static switch, so it applies to every parser instance.
			traceInfo.TraceSwitch.Level = TraceLevel.Info;
            traceInfo.Trace("Init", "Initializing UserBookParser");

			// The parser fills this object in place; the ref parameter is only read, never
			// reassigned.
			userBook           = refUserBook;
			sFileContent       = sContent;
			// A fresh reader starts at the first line, so calling Init again restarts parsing
			// after an earlier run has closed the reader.
			strReader          = new StringReader(sFileContent);
			ValidationContext  = validationcontext;
		}

		/// <summary>
		/// Start parsing skript
		/// </summary>
		/// <returns></returns>
		public bool ParseFile()
		{
   			traceInfo.Trace("ParseFile", "ParseFile()");
			bool bContinue = true;

			// Catches ParseFile called before Init, or Init called with a null book.
			if (userBook == null)
			{
				traceInfo.TraceError("UserBook is NULL");
                return false;
			}

			while (bContinue)
			{
				// Lines are compared whole after trimming; any line equal to none of the case
				// labels is skipped.
				var currentline = strReader.ReadLineWithTrim();

				switch (currentline)
				{
					#region Handle Version

					case KVersion:

						//     	Version
						//     	CRMVersion: 9.0 (6628)
						//     	UserBookVersion: 1

						bContinue = HandleVersion();
						// create wizardactionsequences
						bContinue = CreateSequences();
						break;

					#endregion

					#region Handle Available
					case KAvailable:

						//    	Available
						//    	Wizard Action Lua_MainMenuItem-MainIVRApplication(internalName=actionLuaMainMenuItem) <MainIVRApplication>
						//    	--Call App Flow--.sequence [WAS] (GSE Section of user book take from provider)
						//    	End Action

						//    	Wizard Rule GSE_400 PARAMERIZED Rule(ruleGSE400ParamerizedRule)
						//    	GSEParams
						//      END GSEParams
						//    	If
						//   	    Calls (CallsWithCallerID)
						//          calleridnum == <number>
						//        End Calls
						//    	Then 
						//    	End If
						//    	End Rule

						//    	Wizard Rule Queue_WaitingRules Rule(internalName=ruleQueueWaitingRules)
						//    	Properties
						//    	IsSkipNextRules=false
						//    	End Properties
						//    	If
						//    	  Situations (BusyWithAnyCall)
						//    	    heacBusyWithAnyCall == IPPBX_STATE_IDLE
						//    	  End Situations
						//    	  Calls (CallsWithCallerID)
						//    	    calleridnum == <number>
						//    	  End Calls
						//    	  Times (WithinTheTimeOf)
						//    	    BeginTime == "12:17 AM"
						//    	    EndTime == "02:17 AM"
						//    	  End Times
						//    	  Exceptions (ExceptCallsWithCallerID)
						//    	    Calls With Caller ID == <number> 
						//    	    bUseRegExpr == false 
						//          End Exceptions
						//    	Then Lua_MainMenuItem(internalName=actionLuaMainMenuItem)
						//    	End If
						//    	End Rule


						bContinue = HandleAvailable();
						break;

					#endregion

					#region Handle Actives

					case KActive:

						//    	Active
						//    	vmboxFaxActive=false
						//    	vmboxFaxReceptionCallFlowActive=false
						//      End Active

						bContinue = HandleActives();
						break;

					#endregion

					#region Handle EndBook (then stop parsing)

					case KEndBook:
						// Closing ends this parse, and a closed StringReader can't be read again,
						// so a later ParseFile needs a new Init.
						strReader.Close();
                        traceInfo.Trace("ParseFile", "Finished");
						return true;

					#endregion
				}
			}

			// The loop exits only with bContinue false, so reaching this point always means a
			// handler reported failure.
			if (!bContinue)
			{
                traceInfo.TraceError("ParseFile", "Error while parsing the srb-file");
			}
			return bContinue;
		}

		/// <summary>
		/// create the wizardactionequences for the given usersbook
		/// for further usage
		/// </summary>
		/// <returns></returns>
		private bool CreateSequences()
		{
			traceInfo.Trace("CreateSequences", "CreateSequences()");
			bool bContinue = true;

			string currentline = "";
			// A separate reader over the whole content leaves strReader's position untouched;
			// every line up to End Book that contains "Wizard Action" counts, wherever it appears.
			StringReader sr = new StringReader(sFileContent.ToString());
			while ((currentline = sr.ReadLineWithTrim()) != KEndBook)
			{
				// looking for wizardaction sequences
				if (currentline.Contains(KWizardAction))
				{
					var wizardactionsequence = new WizardActionSequence();
					// Example: "Wizard Action
					// Lua_MainMenuItem-MainIVRApplication(internalName=actionLuaMainMenuItem)
					// <MainIVRApplication>" gives "MainIVRApplication" for both names, the word
					// right before the first bracket and the text inside the angle brackets.
					wizardactionsequence.InternalName = GetInternalName(currentline);
					wizardactionsequence.DisplayName = GetDisplayName(currentline);

					userBook.WizardActionSequences.Add(wizardactionsequence);

					traceInfo.Trace("CreateSequences", "WizardActionSequence internalName: " + wizardactionsequence.InternalName + " displayName: " + wizardactionsequence.DisplayName);
				}
			}
			sr.Close();

            traceInfo.Trace("CreateSequences", "Finished");
			return bContinue;
		}

		/// <summary>
		/// parse the actives part of the usersboox file
		/// and fill the ruleconentacollection so that we know what
		/// is enabled and what is not
		/// </summary>
		/// <returns></returns>
		private bool HandleActives()
		{
			traceInfo.Trace("HandleActives", "HandleActives()");
			string currentline = "";
			string internalName = "";
			string paramvalue = "";
			bool bVariableValue = false;

			// The list is cleared first, so only this section's entries plus the defaults added
			// below remain.
			userBook.RuleContents.Clear();
			while ((currentline = strReader.ReadLineWithTrim()) != KEndActive)
			{
				// The name is the part before "=" passed through GetInternalName; for example,
				// "vmboxFaxActive=false" gives "vmboxFaxActive".
				internalName = GetInternalName(currentline.Split('=')[0].Trim());
				// The first line for a name wins, and later duplicates are skipped.
				if (!userBook.RuleContents.Exists(x => x.Name == internalName))
				{
					// The value is taken after "=" when present, otherwise from inside parentheses.
					paramvalue = currentline.Contains("=") ? currentline.Split('=')[1].Trim() : GetParameterAsString(currentline, false);
					// Only values that bool.TryParse accepts, "true" or "false" in any case, add
					// an entry. With several "=" only the text between the first and second is
					// used.
					if (bool.TryParse(paramvalue, out bVariableValue))
					{
						var tmpRule = new RuleContent(internalName, bVariableValue);
						userBook.RuleContents.Add(tmpRule);
					}
				}
			}

			// the folowing call forwarding rules must be allways available
			const string kucfwname  = "UnconditionalCallForwarding";
			const string kbcfwname  = "BusyCallForwarding";
			const string knrcfwname = "BusyCallForwarding";

			// Each name not set in the Active section is added as disabled.
			if (userBook.RuleContents.FirstOrDefault(x => x.Name == kucfwname) == null)
				userBook.RuleContents.Add(new RuleContent(kucfwname, false));
			if (userBook.RuleContents.FirstOrDefault(x => x.Name == kbcfwname) == null)
				userBook.RuleContents.Add(new RuleContent(kbcfwname, false));
			if (userBook.RuleContents.FirstOrDefault(x => x.Name == knrcfwname) == null)
				userBook.RuleContents.Add(new RuleContent(knrcfwname, false));

            traceInfo.Trace("HandleActives", "Finished");
			return true;
		}

		/// <summary>
		/// handle the available sections inside the userbook script file
		/// </summary>
		/// <returns></returns>
		private bool HandleAvailable()
		{
            traceInfo.Trace("HandleAvailable", "HandleAvailable()");
			string currentline = "";
			var bRes = true;

			// Only lines containing "Wizard Action" or "Wizard Rule" start work; each handler
			// reads on to its own end marker, so the next line read here comes after that block.
			while ((currentline = strReader.ReadLineWithTrim()) != KEndAvailable)
			{
				if (currentline.Contains(KWizardAction))
				{
					// The handler call comes before "&& bRes" so it still runs after an earlier
					// failure; a single failure makes the whole section return false.
					bRes = HandleWizardAction(currentline) && bRes;
				}
				else
				if (currentline.Contains(KWizardRule))
				{
					bRes = HandleWizardRules(currentline) && bRes;
				}
			}
            traceInfo.Trace("HandleAvailable", "Finished");
			return bRes;
		}
		
		private bool HandleGSERule(string line)
		{
			return true;
		}

		private void HandleGSEParams(GseScript gseScript)
		{
		}

		private void HandleDescription(GseScript gseScript)
		{
			string currentline = string.Empty;

			while ((currentline = strReader.ReadLineWithTrim()) != KEndDescription)
			{
				gseScript.Description += currentline;
			}
		}

		/// <summary>
		/// handle the wizardrules part of the userbook file
		/// </summary>
		/// <param name="line"></param>
		/// <returns></returns>
		private bool HandleWizardRules(string line)
		{
            traceInfo.Trace("HandleWizardRules", "HandleWizardRules()");
			bool bRet = false;
			bool bFailed = false;
			// The declaration is added at the end even when one of its parts fails.
			var RuleDecl = new WizardRuleDeclaration();
			RuleDecl.InternalName = GetInternalName(line);
			RuleDecl.DisplayName = GetDisplayName(line);
			// Lines other than Properties and If, such as the End Properties or End If lines the
			// handlers leave behind, are ignored.
			while ((line = strReader.ReadLineWithTrim()) != KEndRule)
			{
				if (line == KEndIf)
				{
					// do noting
					continue;
				}
				else
				if (line == KProperties)
				{
					bRet = HandleProperties(RuleDecl);
					bFailed |= !bRet;
				}
				else
				if (line == KIf)
				{
					bRet = HandleConditions(RuleDecl);
					bFailed |= !bRet;
				}
			}
			userBook.RuleDeclarations.Add(RuleDecl);
            traceInfo.Trace("HandleWizardRules", "Finished");
			// bRet holds only the last handler's result and bFailed records any earlier failure; a
			// rule with neither Properties nor If keeps bRet false and so reports failure.
			return bRet && !bFailed;
		}

		/// <summary>
		/// handle conditions part of the userbook file
		/// </summary>
		/// <returns></returns>
		private bool HandleConditions(WizardRuleDeclaration currentRule)
		{
			traceInfo.Trace("HandleConditions", "HandleConditions()");
			// The first line after If decides which sections follow; they are recognized only in
			// the order Situations, Calls, Times, Exceptions, and each one is optional.
			string currentline = strReader.ReadLineWithTrim();
			WizardCondition wizardcondition;
			List<string> lsParams = new List<string>();
			var validationResult = new ValidationResult();
			string tmpInternalName = string.Empty;

			// conditions (RuleType)
			if (currentline == KSituations)
			{
				traceInfo.Trace("KSituations");
				wizardcondition = new WizardCondition();
				wizardcondition.Name = KSituations;
				wizardcondition.EType = WizardCondition.EConditionType.Situations;
				wizardcondition.ConditionParams = WizardRuleDeclaration.SituationConditions.Clone();

				while ((currentline = strReader.ReadLineWithTrim()) != KEndSitutations)
				{
					//read out all situations
					validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, GetInternalName(currentline), true);

					if (!validationResult.Succeeded)
					{
						traceInfo.TraceError("Error during setting the conditions params for Situations - currentline: {0}", currentline);
						// Returning here leaves the reader inside the section; HandleWizardRules
						// then ignores lines until End Rule.
						return false;
					}
				}
				currentRule.WizardConditions.Add(wizardcondition);
				currentline = strReader.ReadLineWithTrim();
			}

			// Each section that is present reads the line that follows it.
			if (currentline == KCalls)
			{
				traceInfo.Trace("KCalls");
				wizardcondition = new WizardCondition();
				wizardcondition.Name = KCalls;
				wizardcondition.EType = WizardCondition.EConditionType.Calls;
				wizardcondition.ConditionParams = WizardRuleDeclaration.CallConditions.Clone();

				while ((currentline = strReader.ReadLineWithTrim()) != KEndCalls)
				{
					tmpInternalName = GetInternalName(currentline);
					validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, tmpInternalName, true);
					
					// For example, "CallsWithCallerID(123)" sets CallsWithCallerID to true and
					// szCallingNum to "123"; for these two names only the number assignment's
					// result reaches the check below.
					if (tmpInternalName == "CallsWithCallerID")
					{
						validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, "szCallingNum", GetParameterAsString(currentline));
					}
					else
					if (tmpInternalName == "CallsToTheBranch")
					{
						validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, "szCalledNum", GetParameterAsString(currentline));
					}

					if (!validationResult.Succeeded)
					{
						traceInfo.TraceError("Error during setting the condition params - currentline: {0}", currentline);
						return false;
					}
				}

				currentRule.WizardConditions.Add(wizardcondition);
				currentline = strReader.ReadLineWithTrim();
			}

			if (currentline == KTimes)
			{
				traceInfo.Trace("KTimes");
				wizardcondition = new WizardCondition();
				wizardcondition.EType = WizardCondition.EConditionType.Times;
				wizardcondition.Name = KTimes;
				wizardcondition.ConditionParams = WizardRuleDeclaration.TimeConditions.Clone();

				while ((currentline = strReader.ReadLineWithTrim()) != KEndTimes)
				{
					tmpInternalName = GetInternalName(currentline);
					// Unlike Calls, this section has no final check of validationResult, so only
					// the DayOfWeek and time-range branches can end it with false.
					validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, tmpInternalName, true);
					if (tmpInternalName == "DayOfWeek")
					{
						// Days are separated by spaces inside the brackets; "DayOfWeek(Mon Tue)"
						// sets Mon and Tue to true, stopping at the first one that fails.
						lsParams = GetParamsAsSList(currentline, ' ', " ");
						foreach (var currentParam in lsParams)
						{
							validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, currentParam, true);
							if (!validationResult.Succeeded)
							{
                                traceInfo.TraceError("Error during setting condition params for DayOfWeek - parameter: {0}", currentParam);
								return false;
							}	
						}
					}
					else 
					if (tmpInternalName == "WithinTheTimeOf")
					{
                        // The named parameter is a category whose nested Params take six values,
                        // so the line needs at least six comma-separated entries or indexing
                        // throws ArgumentOutOfRangeException.
                        var param = (ParamCategory)wizardcondition.ConditionParams.FindParam(tmpInternalName);
						var bRes = true;
						// Entries are trimmed and every "#" is removed, so "#x#" becomes "x". The
						// order is begin date, begin time, end date, end time, the ignore-date
						// flag and the ignore-time flag.
						lsParams = GetParamsAsSList(currentline, ',', "#");
						if (!param.Params.SetParamValue(ValidationContext, "szBeginDate", lsParams[0]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "szBeginTime", lsParams[1]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "szEndDate", lsParams[2]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "szEndTime", lsParams[3]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "bIgnoreDate", lsParams[4]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "bIgnoreTime", lsParams[5]).Succeeded)
							bRes = false;
						// All six assignments run before bRes is checked, so one bad entry doesn't
						// skip the rest.
						if (!bRes)
						{
							traceInfo.TraceError("Error during setting condition params for WithinTheTimeOf - parameters: {0}", string.Join(",", lsParams));
							return false;
						}
					}
					else 
					if (tmpInternalName == "OutsideTheTimeOf")
					{
						// Same layout and six-entry requirement as WithinTheTimeOf, stored in this
						// category's own Params.
						var param = (ParamCategory) wizardcondition.ConditionParams.FindParam(tmpInternalName);
						var bRes = true;
						lsParams = GetParamsAsSList(currentline, ',', "#");
						//lsParams contains beginD ate/ time/ endDate/eindtime/ignoreDate/IgnoreTime
						if (!param.Params.SetParamValue(ValidationContext, "szBeginDate", lsParams[0]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "szBeginTime", lsParams[1]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "szEndDate", lsParams[2]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "szEndTime", lsParams[3]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "bIgnoreDate", lsParams[4]).Succeeded)
							bRes = false;
						if (!param.Params.SetParamValue(ValidationContext, "bIgnoreTime", lsParams[5]).Succeeded)
							bRes = false;
						if (!bRes)
						{
							traceInfo.TraceError("Error during setting condition params for OutsideTheTimeOf - parameters: {0}", string.Join(",", lsParams));
							return false;
						}
					}
				}

				currentRule.WizardConditions.Add(wizardcondition);
				currentline = strReader.ReadLineWithTrim();
			}

			if (currentline == KExceptions)
			{
				traceInfo.Trace("KExceptions");
				wizardcondition = new WizardCondition();
				wizardcondition.EType = WizardCondition.EConditionType.Exceptions;
				wizardcondition.Name = KExceptions;
				wizardcondition.ConditionParams = WizardRuleDeclaration.ExceptionConditions.Clone();

				while ((currentline = strReader.ReadLineWithTrim()) != KEndExceptions)
				{
					tmpInternalName = GetInternalName(currentline);
					validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, tmpInternalName, true);
					
					// As in Calls, the bracket text goes to szCallingNum or szCalledNum, and that
					// result replaces the flag's result in the check below.
					if (tmpInternalName == "ExceptCallsWithCallerID")
					{
						validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, "szCallingNum", GetParameterAsString(currentline));
					}
					else 
					if (tmpInternalName == "ExceptCallsToTheBranch")
					{
						validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, "szCalledNum", GetParameterAsString(currentline));
					}
					else 
					if (tmpInternalName == "ExceptDayOfWeek")
					{
						lsParams = GetParamsAsSList(currentline, ' ', " ");
						foreach (var currentParam in lsParams)
						{
							// Breaking on the first failed day keeps that failure in
							// validationResult for the check below.
							validationResult = wizardcondition.ConditionParams.SetParamValue(ValidationContext, currentParam, true);
							if (!validationResult.Succeeded)
								break;
						}
					}

					if (!validationResult.Succeeded)
					{
						traceInfo.TraceError("Error during setting condition params for KExcepions - currentLine {0} ", currentline);
						return false;
					}
				}

				currentRule.WizardConditions.Add(wizardcondition);
				currentline = strReader.ReadLineWithTrim();
			}
			else
			{
				traceInfo.Trace("No Exceptions are available --> so continue with the Then instruction");
				// Without Exceptions, currentline is the line after the last section present,
				// normally "Then Name(...)"; for example, "Then
				// Lua_MainMenuItem(internalName=actionLuaMainMenuItem)" gives "Lua_MainMenuItem".
				currentRule.WizardActionSequence = GetInternalName(currentline);
				traceInfo.Trace("WizardActionSequence to be executed: " + currentRule.WizardActionSequence);
			}

			// When present, the Then line (or the line after a bare Then) overrides any sequence
			// set in the else branch.
			if (currentline == KThen)
			{
				// A bare Then line means the action is named on the next line, which is consumed
				// here.
				currentRule.WizardActionSequence = GetInternalName(strReader.ReadLineWithTrim());
			}
			else if (currentline.StartsWith(KThen + " "))
			{
				currentRule.WizardActionSequence = GetInternalName(currentline);
			}
            traceInfo.Trace("HandleConditions", "Finished");
			// Returns true even when no section matched; only a failed parameter assignment
			// returns false.
			return true;
		}

		private bool HandleProperties(RuleDeclaration currentRule)
		{
			traceInfo.Trace("HandleProperties", "HandleProperties()");
			// Only the single line after Properties is read, and it must look like "Name=true" or
			// "Name=false", such as "IsSkipNextRules=false". The name before "=" isn't checked,
			// and a line without "=" throws IndexOutOfRangeException at strSplit[1].
			var currentline = strReader.ReadLineWithTrim();
			string[] strSplit = currentline.Split('=');
			bool skipnextrules = false;
			if (bool.TryParse(strSplit[1], out skipnextrules))
			{
				currentRule.IsSkipNextRules = skipnextrules;
                traceInfo.Trace("HandleProperties", "Finished");
				return true;
			}
            traceInfo.TraceError("Error parsing/setting properties - currentLine {0}", currentline);
            return false;
		}

		private bool HandleWizardAction(string line)
		{
			traceInfo.Trace("HandleWizardAction", "HandleWizardAction()");
			var currentline = line;
			var bRes = false;
			
			var tuplelist = new List<Tuple<string, List<string>, Dictionary<string, string>>>();

			// The name comes from the same GetInternalName rule CreateSequences used, so both
			// passes produce the same key for the lookup below.
			var wizardactionseqName = GetInternalName(currentline);

			traceInfo.Trace("HandleWizardAction", "Name: {0}", wizardactionseqName);

			var wizardactionseq = userBook.GetWizardActionSequenceByName(wizardactionseqName);
			if (wizardactionseq != null)
			{
				// Each non-empty line before End Action hands control to HandleSequence, which
				// reads on from the following line; the line read here, such as a Sequence header,
				// is itself discarded.
				while ((currentline = strReader.ReadLineWithTrim()) != KEndWizardAction)
				{
					if (currentline == "" || currentline == KEndWizardAction) 
						break;

					// bRes keeps only the last call's result; HandleSequence always returns true,
					// so bRes stays false only when no sequence line was read or the sequence
					// wasn't found.
					bRes = HandleSequence(tuplelist);
				}

				if (tuplelist.Count > 0)
				{
					foreach (var tuple in tuplelist)
					{
						// Actions are matched by exact name against the context's ActionList; a
						// name with no match is skipped with a warning, not treated as a failure.
						var seqAction = ValidationContext.ActionList.FirstOrDefault(x => x.Name == tuple.Item1);
						if (seqAction != null)
						{
							seqAction = (ActionInvocation)seqAction.Clone();
							// The positional list takes precedence; the key-value dictionary is
							// used only when the list is empty.
							if (tuple.Item2 != null && tuple.Item2.Count > 0)
							{
								// word params should be used
								if (!seqAction.SetParams(tuple.Item2, ValidationContext))
								{
									traceInfo.TraceWarning("HandleWizardAction",
										"Could not set parameter(s) with paramlist for action: {0}", seqAction.Name);
								}
							}
							else if (tuple.Item3 != null && tuple.Item3.Count > 0)
							{
								//key-value through params should be used
								if (!seqAction.SetParamsValues(tuple.Item3, ValidationContext))
								{
									traceInfo.TraceWarning("HandleWizardAction",
										"Could not set parameter(s) with paravalueDictionary for action: {0}", seqAction.Name);
								}
							}

							// A failed parameter set only logs a warning; the action is still
							// added.
							wizardactionseq.ActionInvocations.Add(seqAction);
						}
						else
						{
							traceInfo.TraceWarning("HandleWizardAction", "Could not find action: {0} in ValidationContext ", tuple.Item1);
						}
					}
				}
				else
				{
					traceInfo.TraceWarning("HandleWizardAction", "Could not parse any actions or parameters!");
				}
			}
			else
			{
				traceInfo.TraceError("HandleWizardAction", "Could not find WizardActionSequence: {0}", wizardactionseqName);
                bRes = false;
			}
            traceInfo.Trace("HandleWizardAction", "Finished");
			return bRes;
		}

		private bool HandleSequence(List<Tuple<string, List<string>, Dictionary<string, string>>> tupleList)
		{
			traceInfo.Trace("HandleSequence", "HandleSequence()");
			var currentline = string.Empty;
			var paramList = new List<string>();
			var paramvalueDictionary = new Dictionary<string, string>();
			string actionName = string.Empty;
			bool bRes = true;

			// Reading stops at End Sequence or at an empty line; each line in between names one
			// action.
			while ((currentline = strReader.ReadLineWithTrim()) != KEndSequence)
			{
				if (currentline == "") break;

				// The buffers are reused for every line, which is why copies go into the tuple at
				// the end.
				paramList.Clear();
				paramvalueDictionary.Clear();

				actionName = GetInternalName(currentline);
				traceInfo.Trace("HandleSequence", "Parsing action: {0}", actionName);
				// A redirection takes one key-value line between two skipped lines, a remote
				// inquiry takes three, and voicemail takes none. Every other action reads its
				// parameters from brackets or, when the line has no brackets, from the lines that
				// follow.
				if (actionName == "actionRedirectionLua")
				{
					strReader.ReadLine();
					GetParameterAndValue(strReader.ReadLineWithTrim(), paramvalueDictionary);
					strReader.ReadLine();
				}
				else
				if (actionName == "actionStandardRemoteInquiryLua")
				{
					strReader.ReadLine();
					GetParameterAndValue(strReader.ReadLineWithTrim(), paramvalueDictionary);
					GetParameterAndValue(strReader.ReadLineWithTrim(), paramvalueDictionary);
					GetParameterAndValue(strReader.ReadLineWithTrim(), paramvalueDictionary);
					strReader.ReadLine();
				}
				else if (actionName != "actionStandardVoicemailLua")
				{
					paramList = GetParamsAsSList(currentline, ',', " ", paramvalueDictionary);
				}
				// Copies are stored because paramList and paramvalueDictionary are cleared for the
				// next line.
				tupleList.Add(Tuple.Create(actionName, new List<string>(paramList), new Dictionary<string, string>(paramvalueDictionary)));
			}
            traceInfo.Trace("HandleSequence", "Finished");
			return bRes;
		}

		private bool HandleVersion()
		{
			traceInfo.Trace("HandleVersion", "HandleVersion()");
			string  currentline;
			// Consumes exactly the two lines after Version, so the main loop resumes after them.
			currentline = strReader.ReadLineWithTrim();
			currentline = currentline.Replace("CRMVersion: ", "");
			currentline = strReader.ReadLineWithTrim();
			currentline = currentline.Replace("UserBookVersion: ", "");
            traceInfo.Trace("HandleVersion", "Finished");
			return true;
		}

		/// <summary>
		/// Read out the internal name of something
		/// </summary>
		/// <param name="line"></param>
		/// <returns></returns>

		private string GetInternalName(string line)
		{
			var text     = "";
			var retval   = "";
			// Takes the word characters right before the first "(": "CallsWithCallerID(123)" gives
			// "CallsWithCallerID" and "Then X(y)" gives "X". For "Calls (x)" the result is empty,
			// because a space stands right before the bracket.
			text         = @"(\w*\d*)\(";
			var m        = Regex.Match(line, text, RegexOptions.IgnoreCase);
			
			if (m.Success)
			{
				retval = m.Groups[1].Value;
			}
			else
			{
				// Without any "(" the whole line is returned, for example "vmboxFaxActive".
				retval = line;
			}
			return retval;
		}

		/// <summary>
		/// Read out the DiplayName
		/// </summary>
		/// <param name="line"></param>
		/// <returns></returns>
		private string GetDisplayName(string line)
		{
			var text = "";
			var retval = "";
			// Only letters, digits, whitespace and commas may sit between the angle brackets;
			// otherwise, or with no brackets at all, the result is an empty string.
			text = @"<([A-Za-z0-9\s\,]*)\>";
			var m = Regex.Match(line, text, RegexOptions.IgnoreCase);

			if (m.Success)
			{
				retval = m.Groups[1].Value;
			}
			return retval;
		}

		private void GetParameterAndValue(string currentLine, Dictionary<string, string> paravalueDictionary)
		{
			string param = null;
			string value = null;
			// The greedy match makes the name everything before the last "=" with quotes removed,
			// and the value everything between the first =" and the last quote; "Num"="123" gives
			// Num and 123.
			var m = Regex.Match(currentLine, "(.*)=", RegexOptions.IgnoreCase);
			if (m.Success)
			{
				param = m.Groups[1].Value.Replace("=", "").Replace("\"", "");
			}

			m = Regex.Match(currentLine, "=\"(.*)\"", RegexOptions.IgnoreCase);
			if (m.Success)
			{
				value = m.Groups[1].Value;
			}
			// Dictionary.Add throws when no "=" was found, because the key is null, or when the
			// name repeats; an unquoted value such as Num=123 stores null.
			paravalueDictionary.Add(param, value);
		}

		/// <summary>
		/// Parse out parameters from the parenthesis of given parameters
		/// </summary>
		/// <param name="currentLine"></param>
		/// <param name="isSystemAction"></param>
		/// <returns></returns>
		private string GetParameterAsString(string currentLine, bool isSystemAction = false)
		{
			var retval = string.Empty;
			var pattern = string.Empty;
			// When isSystemAction is true, the quoted text after "=" is taken; otherwise it is the
			// text between the first "(" and the last ")", so "CallsWithCallerID(123)" gives
			// "123". No match gives an empty string.
			if (isSystemAction)
			{
				pattern = "=\"(.*)\"";
			}
			else
			{
				pattern = "\\((.*)\\)";
			}
			var m = Regex.Match(currentLine, pattern, RegexOptions.IgnoreCase);

			if (m.Success)
			{
				retval = m.Groups[1].Value;
			}
			return retval;
		}

		/// <summary>
		/// Parse out all parameters in the parenthesis if given and split them into a string -list
		/// </summary>
		/// <param name="currentLine"></param>
		/// <param name="seperatorCharacters"></param>
		/// <param name="removeString">if the parameters are like { ",",   "<number>",    "MoBIL"} we need to remove the surrounding whitespaces</param>
		/// <param name="paravalueDictionary">if the parameters are like { "ParamName" = "Value" } </param>
		/// <returns></returns>
		private List<string> GetParamsAsSList(string currentLine, char seperatorCharacters = ',', string removeString = " ", Dictionary<string, string> paravalueDictionary = null)
		{
			var lsParams        = new List<string>();
			var pattern       = "\\((.*)\\)";
			var m             = Regex.Match(currentLine, pattern, RegexOptions.IgnoreCase);

			// An empty bracket pair, or a line with only one bracket, returns an empty list
			// without reading further.
			if (m.Success && !string.IsNullOrEmpty(m.Groups[1].Value))
			{
				// Example with ',' and " ": "(x, y z)" splits into "x" and " y z", trimming gives
				// "y z", and removing spaces below gives "yz".
				lsParams = m.Groups[1].Value.Split(seperatorCharacters).ToList();
				for (int i = 0; i < lsParams.Count; i++)
				{
					lsParams[i] = lsParams[i].Trim();
				}
			}
			else
			{
				//parameter in the next lines
				if (!currentLine.Contains("(") && !currentLine.Contains(")"))
				{
					currentLine = strReader.ReadLineWithTrim(); // read current line again to get into the next line
					while ((currentLine = strReader.ReadLineWithTrim()) != ")")
					{
						GetParameterAndValue(currentLine, paravalueDictionary); // if there are any parameters in the next lines
					}
				}
			}
			if (lsParams.Count > 0)
			{
				for (int i = 0; i < lsParams.Count; i++)
				{
					if (!string.IsNullOrWhiteSpace(removeString))
					{
						lsParams[i] = lsParams[i].Replace(removeString, "").Trim();
					}
				}
			}
			return lsParams;
		}
	}

	static class MyExtensions
	{
		/// <summary>
		/// StringReader.ReadLine returns null past the last line, and Trim then throws
		/// NullReferenceException, so every loop that reads until a marker depends on that marker
		/// being present.
		/// </summary>
		public static string ReadLineWithTrim(this StringReader @str)
		{
			return @str.ReadLine().Trim();
		}
	}
}
