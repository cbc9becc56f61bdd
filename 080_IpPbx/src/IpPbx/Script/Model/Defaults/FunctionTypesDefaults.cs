/*
 * Builds a fresh FunctionDeclarations collection on each call, holding the built-in functions that
 * scripts can use. These cover call and user state queries and setters, current date and time
 * parts, string helpers, conference and PIN checks, language ids and integer increment and
 * decrement. One static method creates each FunctionDeclaration in turn, fills its name,
 * resource-backed description, return type, SetGet mode, parameters and, for a few, the Hidden
 * flag. It adds each one to the collection and returns the collection at the end. No state is
 * shared between calls, and nothing must be called first beyond the Resources class being able to
 * supply the description strings.
 */
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Properties;

namespace IpPbx.Script.Model.Defaults
{
	/// <summary>
	/// Holds no fields and no instance members, only the static factory below, so callers reach it
	/// through the class name and any instance would carry nothing.
	/// </summary>
	internal class FunctionTypesDefaults
	{
		/// <summary>
		/// Repeats one pattern per function: create the declaration, set its fields, attach
		/// parameters, then add it to fnDcls. Parameters come either from a Params built from an
		/// array in the initializer or from later ParamList.Add calls. Nothing in this method
		/// checks names, types or duplicates, so any such check would have to come from the
		/// collection itself. Each call creates new declaration and parameter objects, so a caller
		/// can change the result without affecting the next call.
		/// </summary>
		public static FunctionDeclarations CreateDefaults()
		{
			// Starts empty and grows only through the Add calls below; it is the method's only
			// result, so a declaration that is built but never added would not reach callers.
			FunctionDeclarations fnDcls = new FunctionDeclarations();
			// First of the entries whose SetGet is "BOTH". In this method every "BOTH" entry has
			// exactly one parameter whose type equals its RetType, here eBool returned and an
			// eBool bAway accepted, so a new entry of that kind should follow the same shape. A
			// null DefaultValue leaves the parameter with no default string.
			FunctionDeclaration ipPbxAway = new FunctionDeclaration
			{
				Name = "IpPbx.Away()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_Away_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bAway", DefaultValue = null, Type = EParamType.eBool } })
			};
			// The entry is added right after construction, which matters because ipPbxAway is
			// reassigned further down; Add has already received this object, so the later
			// reassignment does not take it out of the collection.
			fnDcls.Add(ipPbxAway);

			// The number uses the dedicated ePhoneNumber type for both the return value and the
			// szNumber parameter rather than eString, keeping getter and setter on one type.
			FunctionDeclaration ipPbxCallingNumber = new FunctionDeclaration
			{
				Name = "IpPbx.CallingNumber()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_CallingNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "szNumber", DefaultValue = null, Type = EParamType.ePhoneNumber } })
			};
			fnDcls.Add(ipPbxCallingNumber);

			// Unlike the number above, the name is plain eString on both sides.
			FunctionDeclaration ipPbxCallingName = new FunctionDeclaration
			{
				Name = "IpPbx.CallingName()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_CallingName_DESC,
				RetType = EParamType.eString,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "szName", DefaultValue = null, Type = EParamType.eString } })
			};
			fnDcls.Add(ipPbxCallingName);

			// Same boolean "BOTH" shape as IpPbx.Away(): eBool result, one eBool parameter, null
			// default.
			FunctionDeclaration ipPbxDoNotDisturb = new FunctionDeclaration
			{
				Name = "IpPbx.DoNotDisturb()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_DoNotDisturb_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bDoNotDisturb", DefaultValue = null, Type = EParamType.eBool } })
			};
			fnDcls.Add(ipPbxDoNotDisturb);

			FunctionDeclaration ipPbxOneWayConference = new FunctionDeclaration
			{
				Name = "IpPbx.OneWayConference()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_OneWayConference_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bOneWayConference", DefaultValue = null, Type = EParamType.eBool } })
			};
			fnDcls.Add(ipPbxOneWayConference);

			// Declared "GET" with no ParamList at all, matching every other parameterless "GET"
			// entry in this method; compare the "BOTH" caller number above, which carries a
			// parameter.
			FunctionDeclaration ipPbxSecondaryCallingNumber = new FunctionDeclaration
			{
				Name = "IpPbx.SecondaryCallingNumber()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_SecondaryCallingNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			fnDcls.Add(ipPbxSecondaryCallingNumber);

			// Free status text uses eText, not eString, for both return value and parameter; the
			// two type codes are kept apart in this method and should not be swapped when editing.
			FunctionDeclaration ipPbxUserFreeStatus = new FunctionDeclaration
			{
				Name = "IpPbx.UserFreeStatusText()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_UserFreeStatusText_DESC,
				RetType = EParamType.eText,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "szFSText", DefaultValue = null, Type = EParamType.eText } })
			};
			fnDcls.Add(ipPbxUserFreeStatus);

			// From here on several Name strings have no "IpPbx." prefix although the locals still
			// start with ipPbx or IpPbx; only the Name string is stored in the entry, and the
			// local is used just to add it.
			FunctionDeclaration ipPbxOneWayConferenceSuffix = new FunctionDeclaration
			{
				Name = "OneWayConferenceSuffix()",
				Desc = Resources.IDS_SYSFUNC_OneWayConferenceSuffix_DESC,
				RetType = EParamType.eDialString,
				SetGet = "GET"
			};
			fnDcls.Add(ipPbxOneWayConferenceSuffix);

			// The e-mail address has no dedicated type and is declared as plain eString.
			FunctionDeclaration ipPbxVoicemailOriginatorEMailAddress = new FunctionDeclaration
			{
				Name = "VoicemailOriginatorEMailAddress()",
				Desc = Resources.IDS_SYSFUNC_VoicemailOriginatorEMailAddress_DESC,
				RetType = EParamType.eString,
				SetGet = "GET"
			};
			fnDcls.Add(ipPbxVoicemailOriginatorEMailAddress);

			// CalledNumber() returns ePhoneNumber, while PostDialingDigits() further down returns
			// eDialString; the method keeps phone numbers and dial strings as separate return
			// types.
			FunctionDeclaration ipPbxCalledNumber = new FunctionDeclaration
			{
				Name = "CalledNumber()",
				Desc = Resources.IDS_SYSFUNC_CalledNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			fnDcls.Add(ipPbxCalledNumber);

			// InternalCall() and ExternalCall() are two separate parameterless eBool entries
			// rather than one value and its negation, and the same holds for IsLoggedIn() and
			// NotLoggedIn() below; each has to be kept or removed on its own.
			FunctionDeclaration IpPbxInternalCall = new FunctionDeclaration
			{
				Name = "InternalCall()",
				Desc = Resources.IDS_SYSFUNC_InternalCall_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxInternalCall);

			FunctionDeclaration IpPbxExternalCall = new FunctionDeclaration
			{
				Name = "ExternalCall()",
				Desc = Resources.IDS_SYSFUNC_ExternalCall_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxExternalCall);

			// IsLoggedIn, IsAway, IsDoNotDisturb and IsBusy are read-only eBool counterparts of
			// state that other entries also expose, for example IpPbx.Away() and
			// IpPbx.DoNotDisturb() in their "BOTH" form.
			FunctionDeclaration ipPbxIsLoggedIn = new FunctionDeclaration
			{
				Name = "IsLoggedIn()",
				Desc = Resources.IDS_SYSFUNC_IsLoggedIn_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(ipPbxIsLoggedIn);

			FunctionDeclaration IpPbxIsAway = new FunctionDeclaration
			{
				Name = "IsAway()",
				Desc = Resources.IDS_SYSFUNC_IsAway_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxIsAway);

			FunctionDeclaration IpPbxIsDoNotDisturb = new FunctionDeclaration
			{
				Name = "IsDoNotDisturb()",
				Desc = Resources.IDS_SYSFUNC_IsDoNotDisturb_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxIsDoNotDisturb);

			FunctionDeclaration IpPbxIsBusy = new FunctionDeclaration
			{
				Name = "IsBusy()",
				Desc = Resources.IDS_SYSFUNC_IsBusy_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxIsBusy);

			FunctionDeclaration IpPbxNotLoggedIn = new FunctionDeclaration
			{
				Name = "NotLoggedIn()",
				Desc = Resources.IDS_SYSFUNC_NotLoggedIn_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxNotLoggedIn);

			// CallStart() returns a full eDateTime, while CallDuration() next returns a plain
			// eInteger; the declaration does not fix the unit of that integer.
			FunctionDeclaration IpPbxCallStart = new FunctionDeclaration
			{
				Name = "CallStart()",
				Desc = Resources.IDS_SYSFUNC_CallStart_DESC,
				RetType = EParamType.eDateTime,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCallStart);

			FunctionDeclaration IpPbxCallDuration = new FunctionDeclaration
			{
				Name = "CallDuration()",
				Desc = Resources.IDS_SYSFUNC_CallDuration_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCallDuration);

			// Date and time are offered whole (CurTime as eTime, CurDate as eDate, CurDateTime as
			// eDateTime) and also split into parts; every part from CurDayOfWeek through CurYear
			// is a parameterless "GET" returning eInteger.
			FunctionDeclaration IpPbxCurDayOfWeek = new FunctionDeclaration
			{
				Name = "CurDayOfWeek()",
				Desc = Resources.IDS_SYSFUNC_CurDayOfWeek_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurDayOfWeek);

			FunctionDeclaration IpPbxCurTime = new FunctionDeclaration
			{
				Name = "CurTime()",
				Desc = Resources.IDS_SYSFUNC_CurTime_DESC,
				RetType = EParamType.eTime,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurTime);

			FunctionDeclaration IpPbxCurDate = new FunctionDeclaration
			{
				Name = "CurDate()",
				Desc = Resources.IDS_SYSFUNC_CurDate_DESC,
				RetType = EParamType.eDate,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurDate);

			FunctionDeclaration IpPbxCurDateTime = new FunctionDeclaration
			{
				Name = "CurDateTime()",
				Desc = Resources.IDS_SYSFUNC_CurDateTime_DESC,
				RetType = EParamType.eDateTime,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurDateTime);

			// Hour, minute and second follow the same integer-part shape as day, month and year
			// below.
			FunctionDeclaration IpPbxCurHour = new FunctionDeclaration
			{
				Name = "CurHour()",
				Desc = Resources.IDS_SYSFUNC_CurHour_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurHour);

			FunctionDeclaration IpPbxCurMinute = new FunctionDeclaration
			{
				Name = "CurMinute()",
				Desc = Resources.IDS_SYSFUNC_CurMinute_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurMinute);

			FunctionDeclaration IpPbxCurSecond = new FunctionDeclaration
			{
				Name = "CurSecond()",
				Desc = Resources.IDS_SYSFUNC_CurSecond_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurSecond);

			FunctionDeclaration IpPbxCurDay = new FunctionDeclaration
			{
				Name = "CurDay()",
				Desc = Resources.IDS_SYSFUNC_CurDay_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurDay);

			FunctionDeclaration IpPbxCurMonth = new FunctionDeclaration
			{
				Name = "CurMonth()",
				Desc = Resources.IDS_SYSFUNC_CurMonth_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurMonth);

			FunctionDeclaration IpPbxCurYear = new FunctionDeclaration
			{
				Name = "CurYear()",
				Desc = Resources.IDS_SYSFUNC_CurYear_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCurYear);

			// LastCause, CallID and RecordLen are parameterless eInteger queries; their
			// declarations give no range or meaning for the numbers.
			FunctionDeclaration IpPbxLastCause = new FunctionDeclaration
			{
				Name = "LastCause()",
				Desc = Resources.IDS_SYSFUNC_LastCause_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxLastCause);

			FunctionDeclaration IpPbxCallID = new FunctionDeclaration
			{
				Name = "CallID()",
				Desc = Resources.IDS_SYSFUNC_CallID_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxCallID);

			FunctionDeclaration IpPbxRecordLen = new FunctionDeclaration
			{
				Name = "RecordLen()",
				Desc = Resources.IDS_SYSFUNC_RecordLen_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxRecordLen);

			// The unprefixed PostDialingDigits() is read-only here, while
			// PBXCall.PostDialingDigits() later is "BOTH" with a parameter; the two Name strings
			// differ, so they are separate entries.
			FunctionDeclaration IpPbxPostDialingDigits = new FunctionDeclaration
			{
				Name = "PostDialingDigits()",
				Desc = Resources.IDS_SYSFUNC_PostDialingDigits_DESC,
				RetType = EParamType.eDialString,
				SetGet = "GET"
			};
			fnDcls.Add(IpPbxPostDialingDigits);

			// Built in the second style: the initializer sets only Name, Desc and RetType, and the
			// parameters and SetGet are filled in by the statements that follow.
			FunctionDeclaration IpPbxIsHolidayInGermany = new FunctionDeclaration
			{
				Name = "IsHolidayInGermany()",
				Desc = Resources.IDS_SYSFUNC_IsHolidayInGermany_DESC,
				RetType = EParamType.eBool
			};
			// These Add calls need ParamList to be non-null right after construction, because no
			// Params is assigned to this declaration before it is used. The state default is the
			// string "0", so defaults are kept as text even for eInteger parameters.
			IpPbxIsHolidayInGermany.ParamList.Add(new ParamType { DefaultValue = "0", Desc = "German Federal State(s)", Name = "state", Type = EParamType.eInteger });
			// The date default is string.Empty, while the setter parameters above use null;
			// whatever reads DefaultValue must cope with both.
			IpPbxIsHolidayInGermany.ParamList.Add(new ParamType { DefaultValue = string.Empty, Desc = "Date", Name = "date", Type = EParamType.eDate });
			// "GET" here comes with two parameters. IsHolidayInGermany, NumericIncrement and
			// NumericDecrement are the only "GET" entries in this method that have a ParamList.
			IpPbxIsHolidayInGermany.SetGet = "GET";
			fnDcls.Add(IpPbxIsHolidayInGermany);


			// IsString and ToString are the only entries here whose parameter is eObject; IsString
			// returns eBool and ToString returns eString.
			FunctionDeclaration isString = new FunctionDeclaration
			{
				Name = "IsString()",
				Desc = Resources.IDS_SYSFUNC_IsString_DESC,
				RetType = EParamType.eBool
			};
			isString.ParamList.Add(new ParamType { DefaultValue = "", Desc = "Value of any type", Type = EParamType.eObject, Name = "value" });
			// Each string helper from IsString through StringTrim is "SET" and declares at least
			// one parameter; in this method every "SET" entry has parameters.
			isString.SetGet = "SET";
			fnDcls.Add(isString);


			FunctionDeclaration toString = new FunctionDeclaration
			{
				Name = "ToString()",
				Desc = Resources.IDS_SYSFUNC_ToString_DESC,
				RetType = EParamType.eString
			};
			toString.ParamList.Add(new ParamType { DefaultValue = "", Desc = "Value of any type", Type = EParamType.eObject, Name = "value" });
			toString.SetGet = "SET";
			fnDcls.Add(toString);

			// StringLen returns eInteger from one eString parameter with an empty-string default.
			FunctionDeclaration stringLen = new FunctionDeclaration
			{
				Name = "StringLen()",
				Desc = Resources.IDS_SYSFUNC_StringLen_DESC,
				RetType = EParamType.eInteger
			};
			stringLen.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringLen.SetGet = "SET";
			fnDcls.Add(stringLen);

			// StringConcat declares exactly two strings, str1 and str2; no variable-length form is
			// declared here.
			FunctionDeclaration stringConcat = new FunctionDeclaration
			{
				Name = "StringConcat()",
				Desc = Resources.IDS_SYSFUNC_StringConcat_DESC,
				RetType = EParamType.eString
			};
			stringConcat.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String 1", Name = "str1", Type = EParamType.eString });
			stringConcat.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String 2", Name = "str2", Type = EParamType.eString });
			stringConcat.SetGet = "SET";
			fnDcls.Add(stringConcat);

			// StringRight and StringLeft share the pair str and len. len is eInteger, but its
			// default, like the string's, is "" rather than a number.
			FunctionDeclaration stringRight = new FunctionDeclaration
			{
				Name = "StringRight()",
				Desc = Resources.IDS_SYSFUNC_StringRight_DESC,
				RetType = EParamType.eString
			};
			stringRight.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringRight.ParamList.Add(new ParamType { DefaultValue = "", Desc = "length", Name = "len", Type = EParamType.eInteger });
			stringRight.SetGet = "SET";
			fnDcls.Add(stringRight);

			FunctionDeclaration stringLeft = new FunctionDeclaration
			{
				Name = "StringLeft()",
				Desc = Resources.IDS_SYSFUNC_StringLeft_DESC,
				RetType = EParamType.eString
			};
			stringLeft.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringLeft.ParamList.Add(new ParamType { DefaultValue = "", Desc = "length", Name = "len", Type = EParamType.eInteger });
			stringLeft.SetGet = "SET";
			fnDcls.Add(stringLeft);

			// StringMid places pos between str and len, giving three parameters; the declaration
			// does not say whether pos counts from zero or one.
			FunctionDeclaration stringMid = new FunctionDeclaration
			{
				Name = "StringMid()",
				Desc = Resources.IDS_SYSFUNC_StringMid_DESC,
				RetType = EParamType.eString
			};
			stringMid.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringMid.ParamList.Add(new ParamType { DefaultValue = "", Desc = "starting position", Name = "pos", Type = EParamType.eInteger });
			stringMid.ParamList.Add(new ParamType { DefaultValue = "", Desc = "length", Name = "len", Type = EParamType.eInteger });
			stringMid.SetGet = "SET";
			fnDcls.Add(stringMid);

			// StringPos returns eInteger; the result for a search string that is absent is not
			// fixed by this declaration.
			FunctionDeclaration stringPos = new FunctionDeclaration
			{
				Name = "StringPos()",
				Desc = Resources.IDS_SYSFUNC_StringPos_DESC,
				RetType = EParamType.eInteger
			};
			stringPos.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringPos.ParamList.Add(new ParamType { DefaultValue = "", Desc = "Search String", Name = "subStr", Type = EParamType.eString });
			stringPos.SetGet = "SET";
			fnDcls.Add(stringPos);

			// StringReplace takes the source, the search string and the replacement, all eString
			// with "" defaults.
			FunctionDeclaration stringReplace = new FunctionDeclaration
			{
				Name = "StringReplace()",
				Desc = Resources.IDS_SYSFUNC_StringReplace_DESC,
				RetType = EParamType.eString
			};
			stringReplace.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringReplace.ParamList.Add(new ParamType { DefaultValue = "", Desc = "Search String", Name = "subStr", Type = EParamType.eString });
			stringReplace.ParamList.Add(new ParamType { DefaultValue = "", Desc = "Replacement String", Name = "repl", Type = EParamType.eString });
			stringReplace.SetGet = "SET";
			fnDcls.Add(stringReplace);

			// Left, right and both-side trims are declared as three separate one-parameter entries
			// rather than one entry with a mode.
			FunctionDeclaration stringLTrim = new FunctionDeclaration
			{
				Name = "StringLTrim()",
				Desc = Resources.IDS_SYSFUNC_StringLTrim_DESC,
				RetType = EParamType.eString
			};
			stringLTrim.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringLTrim.SetGet = "SET";
			fnDcls.Add(stringLTrim);

			FunctionDeclaration stringRTrim = new FunctionDeclaration
			{
				Name = "StringRTrim()",
				Desc = Resources.IDS_SYSFUNC_StringRTrim_DESC,
				RetType = EParamType.eString
			};
			stringRTrim.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringRTrim.SetGet = "SET";
			fnDcls.Add(stringRTrim);

			FunctionDeclaration stringTrim = new FunctionDeclaration
			{
				Name = "StringTrim()",
				Desc = Resources.IDS_SYSFUNC_StringTrim_DESC,
				RetType = EParamType.eString
			};
			stringTrim.ParamList.Add(new ParamType { DefaultValue = "", Desc = "String", Name = "str", Type = EParamType.eString });
			stringTrim.SetGet = "SET";
			fnDcls.Add(stringTrim);

			// The ipPbxAway local is rebound to a new declaration here; the IpPbx.Away() object
			// already in fnDcls stays there unchanged. This entry is Hidden, as are
			// GetOrgCallingString and GetPlayAttachmentString below.
			ipPbxAway = new FunctionDeclaration
			{
				Name = "IpPbx.GetMySelfString()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_GetMySelfString_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET",
				Hidden = true
			};
			fnDcls.Add(ipPbxAway);

			FunctionDeclaration ipPbxGetOrgCallingString = new FunctionDeclaration
			{
				Name = "IpPbx.GetOrgCallingString()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_GetOrgCallingString_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET",
				Hidden = true
			};
			fnDcls.Add(ipPbxGetOrgCallingString);

			FunctionDeclaration ipPbxGetOrgDestinationString = new FunctionDeclaration
			{
				Name = "IpPbx.GetOrgDestinationString()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_GetOrgDestinationString_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			// GetOrgDestinationString sets no Hidden, unlike GetOrgCallingString just above, so it
			// keeps whatever Hidden value a new FunctionDeclaration starts with.
			fnDcls.Add(ipPbxGetOrgDestinationString);

			// The attachment and hold-music strings use their own sound-file types,
			// eAnnouncementSoundFileName and eHoldMusicSoundFileName, instead of eString; only the
			// attachment one is Hidden.
			FunctionDeclaration ipPbxGetPlayAttachmentString = new FunctionDeclaration
			{
				Name = "IpPbx.GetPlayAttachmentString()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_GetPlayAttachmentString_DESC,
				RetType = EParamType.eAnnouncementSoundFileName,
				Hidden = true,
				SetGet = "GET"
			};
			fnDcls.Add(ipPbxGetPlayAttachmentString);

			FunctionDeclaration ipPbxGetPlaySystemHoldMusicString = new FunctionDeclaration
			{
				Name = "IpPbx.GetPlaySystemHoldMusicString()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_GetPlaySystemHoldMusicString_DESC,
				RetType = EParamType.eHoldMusicSoundFileName,
				SetGet = "GET"
			};
			fnDcls.Add(ipPbxGetPlaySystemHoldMusicString);

			// GetEmptyString is a parameterless eString query and is not Hidden.
			FunctionDeclaration ipPbxGetEmptyString = new FunctionDeclaration
			{
				Name = "IpPbx.GetEmptyString()",
				Desc = Resources.IDS_SYSFUNC_IpPbx_GetEmptyString_DESC,
				RetType = EParamType.eString,
				SetGet = "GET"
			};
			fnDcls.Add(ipPbxGetEmptyString);

			// PBXUser.IsLoggedIn() and PBXUser.IsBusy() have Name strings distinct from the
			// unprefixed IsLoggedIn() and IsBusy() above, so both sets are present side by side.
			FunctionDeclaration pbxUserIsLoggedIn = new FunctionDeclaration
			{
				Name = "PBXUser.IsLoggedIn()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_IsLoggedIn_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxUserIsLoggedIn);

			FunctionDeclaration pbxUserIsBusy = new FunctionDeclaration
			{
				Name = "PBXUser.IsBusy()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_IsBusy_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxUserIsBusy);

			// Unlike the IpPbx setters earlier, the PBXUser boolean setters give their parameter
			// the default string "false" instead of null.
			FunctionDeclaration pbxUserUnconditionalRedirect = new FunctionDeclaration
			{
				Name = "PBXUser.UnconditionalRedirect()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_UnconditionalRedirect_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bUnconditionalRedirect", DefaultValue = "false", Type = EParamType.eBool } })
			};
			fnDcls.Add(pbxUserUnconditionalRedirect);

			// Redirects come in pairs of an eBool switch and an ePhoneNumber target, for
			// unconditional, busy and delayed redirects; each target parameter defaults to null
			// rather than a string.
			FunctionDeclaration pbxUserUnconditionalRedirectNumber = new FunctionDeclaration
			{
				Name = "PBXUser.UnconditionalRedirectNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_UnconditionalRedirectNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "BOTH",
				ParamList = new Params(new[] {
					new ParamType { Name = "UnconditionalRedirectNumber", DefaultValue = null, Type = EParamType.ePhoneNumber } })
			};
			fnDcls.Add(pbxUserUnconditionalRedirectNumber);

			FunctionDeclaration pbxUserBusyRedirect = new FunctionDeclaration
			{
				Name = "PBXUser.BusyRedirect()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_BusyRedirect_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bBusyRedirect", DefaultValue = "false", Type = EParamType.eBool } })
			};
			fnDcls.Add(pbxUserBusyRedirect);

			FunctionDeclaration pbxUserBusyRedirectNumber = new FunctionDeclaration
			{
				Name = "PBXUser.BusyRedirectNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_BusyRedirectNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "BOTH",
				ParamList = new Params(new[] {
					new ParamType { Name = "BusyRedirectNumber", DefaultValue = null, Type = EParamType.ePhoneNumber } })
			};
			fnDcls.Add(pbxUserBusyRedirectNumber);

			FunctionDeclaration pbxUserDelayedRedirect = new FunctionDeclaration
			{
				Name = "PBXUser.DelayedRedirect()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_DelayedRedirect_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bDelayedRedirect", DefaultValue = "false", Type = EParamType.eBool } })
			};
			fnDcls.Add(pbxUserDelayedRedirect);

			FunctionDeclaration pbxUserDelayedRedirectNumber = new FunctionDeclaration
			{
				Name = "PBXUser.DelayedRedirectNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_DelayedRedirectNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "BOTH",
				ParamList = new Params(new[] {
					new ParamType { Name = "DelayedRedirectNumber", DefaultValue = null, Type = EParamType.ePhoneNumber } })
			};
			fnDcls.Add(pbxUserDelayedRedirectNumber);

			// The delayed redirect has a third setting, an eInteger timeout whose default is the
			// string "0"; the declaration gives no unit.
			FunctionDeclaration pbxUserDelayedRedirectTimeout = new FunctionDeclaration
			{
				Name = "PBXUser.DelayedRedirectTimeout()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_DelayedRedirectTimeout_DESC,
				RetType = EParamType.eInteger,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "DelayedRedirectTimeout", DefaultValue = "0", Type = EParamType.eInteger } })
			};
			fnDcls.Add(pbxUserDelayedRedirectTimeout);

			// AwayViaPresence is "GET" only, while PBXUser.Away() just below is "BOTH";
			// DoNotDisturbViaPresence and PBXUser.DoNotDisturb() follow the same split.
			FunctionDeclaration pbxUserAwayViaPresence = new FunctionDeclaration
			{
				Name = "PBXUser.AwayViaPresence()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_AwayViaPresence_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxUserAwayViaPresence);

			FunctionDeclaration pbxUserAway = new FunctionDeclaration
			{
				Name = "PBXUser.Away()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_Away_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bAway", DefaultValue = "false", Type = EParamType.eBool } })
			};
			fnDcls.Add(pbxUserAway);

			FunctionDeclaration pbxUserDoNotDisturbViaPresence = new FunctionDeclaration
			{
				Name = "PBXUser.DoNotDisturbViaPresence()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_DoNotDisturbViaPresence_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxUserDoNotDisturbViaPresence);

			FunctionDeclaration pbxUserDoNotDisturb = new FunctionDeclaration
			{
				Name = "PBXUser.DoNotDisturb()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_DoNotDisturb_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bDoNotDisturb", DefaultValue = "false", Type = EParamType.eBool } })
			};
			fnDcls.Add(pbxUserDoNotDisturb);

			// The message count is a parameterless eInteger query.
			FunctionDeclaration pbxUserNumberOfNewVoiceMessages = new FunctionDeclaration
			{
				Name = "PBXUser.NumberOfNewVoiceMessages()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_NumberOfNewVoiceMessages_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(pbxUserNumberOfNewVoiceMessages);

			FunctionDeclaration pbxUserIsConferenceUser = new FunctionDeclaration
			{
				Name = "PBXUser.IsConferenceUser()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_IsConferenceUser_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxUserIsConferenceUser);

			// HasConferencePinByNumber is "SET" with the room number as its only ePhoneNumber
			// parameter and returns eBool.
			FunctionDeclaration pbxUserHasConferencePinByNumber = new FunctionDeclaration
			{
				Name = "PBXUser.HasConferencePinByNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_HasConferencePinByNumber_DESC,
				RetType = EParamType.eBool,
				SetGet = "SET",
				ParamList = new Params(new[] {
					new ParamType
					{
						Name = "ConferenceRoomNumber",
						DefaultValue = null,
						Type = EParamType.ePhoneNumber
					} })
			};
			fnDcls.Add(pbxUserHasConferencePinByNumber);

			// CheckConferencePinByNumber takes the same room number plus the PIN as an
			// eDtmfString, so PIN digits use their own type rather than eString.
			FunctionDeclaration pbxUserCheckConferencePinByNumber = new FunctionDeclaration
			{
				Name = "PBXUser.CheckConferencePinByNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_CheckConferencePinByNumber_DESC,
				RetType = EParamType.eBool,
				SetGet = "SET",
				ParamList = new Params(new[] { new ParamType
				{
					Name = "ConferenceRoomNumber",
					DefaultValue = null,
					Type = EParamType.ePhoneNumber
				}, new ParamType { Name = "szPIN", DefaultValue = null, Type = EParamType.eDtmfString } })
			};
			fnDcls.Add(pbxUserCheckConferencePinByNumber);

			// PBXUser.Now() returns eDateTime like CurDateTime() above, yet it is a separate entry
			// with its own Name.
			FunctionDeclaration pbxUserNow = new FunctionDeclaration
			{
				Name = "PBXUser.Now()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_Now_DESC,
				RetType = EParamType.eDateTime,
				SetGet = "GET"
			};
			fnDcls.Add(pbxUserNow);

			FunctionDeclaration pbxUserLanguageId = new FunctionDeclaration
			{
				Name = "PBXUser.LanguageId()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_LanguageId_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(pbxUserLanguageId);

			// RIEnabled and RIUsePin follow the boolean "BOTH" shape with "false" defaults.
			FunctionDeclaration pbxUserRiEnabled = new FunctionDeclaration
			{
				Name = "PBXUser.RIEnabled()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_RIEnabled_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bEnableRI", DefaultValue = "false", Type = EParamType.eBool } })
			};
			fnDcls.Add(pbxUserRiEnabled);

			FunctionDeclaration pbxUserRiUsePin = new FunctionDeclaration
			{
				Name = "PBXUser.RIUsePin()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_RIUsePin_DESC,
				RetType = EParamType.eBool,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType { Name = "bUsePIN", DefaultValue = "false", Type = EParamType.eBool } })
			};
			fnDcls.Add(pbxUserRiUsePin);

			// CheckRIPin is "SET" and returns eInteger, unlike the conference PIN checks, which
			// return eBool; its PIN is an eDtmfString with a null default.
			FunctionDeclaration pbxUserCheckRiPin = new FunctionDeclaration
			{
				Name = "PBXUser.CheckRIPin()",
				Desc = Resources.IDS_SYSFUNC_PBXUser_CheckRIPin_DESC,
				RetType = EParamType.eInteger,
				SetGet = "SET",
				ParamList = new Params(new[] { new ParamType { Name = "PIN", DefaultValue = null, Type = EParamType.eDtmfString } })
			};
			fnDcls.Add(pbxUserCheckRiPin);

			//
			// PBXCall functions
			//
			FunctionDeclaration pbxCallCallType = new FunctionDeclaration
			{
				Name = "PBXCall.CallType()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_CallType_DESC,
				RetType = EParamType.eString,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallCallType);

			// CallingPartyNumber is "BOTH" with an ePhoneNumber parameter; CallingPartyNumberPlain
			// next is a parameterless "GET" returning the same type.
			FunctionDeclaration pbxCallCallingPartyNumber = new FunctionDeclaration
			{
				Name = "PBXCall.CallingPartyNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_CallingPartyNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "BOTH",
				ParamList = new Params(new[] {
					new ParamType
					{
						Name = "CallingPartyNumber",
						DefaultValue = null,
						Type = EParamType.ePhoneNumber
					} })
			};
			fnDcls.Add(pbxCallCallingPartyNumber);

			FunctionDeclaration pbxCallCallingPartyNumberPlain = new FunctionDeclaration
			{
				Name = "PBXCall.CallingPartyNumberPlain()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_CallingPartyNumberPlain_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallCallingPartyNumberPlain);

			FunctionDeclaration pbxCallCallingPartyName = new FunctionDeclaration
			{
				Name = "PBXCall.CallingPartyName()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_CallingDeviceName_DESC,
				RetType = EParamType.eString,
				SetGet = "BOTH",
				ParamList = new Params(new[] {
					new ParamType { Name = "szCallingPartyName", DefaultValue = null, Type = EParamType.eString } })
			};
			fnDcls.Add(pbxCallCallingPartyName);

			FunctionDeclaration pbxCallSecondaryCallingPartyNumber = new FunctionDeclaration
			{
				Name = "PBXCall.SecondaryCallingPartyNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_SecondaryCallingPartyNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallSecondaryCallingPartyNumber);

			// CallingDeviceName and CallingDeviceType are both read-only eString queries.
			FunctionDeclaration pbxCallCallingDeviceName = new FunctionDeclaration
			{
				Name = "PBXCall.CallingDeviceName()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_CallingDeviceName_DESC,
				RetType = EParamType.eString,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallCallingDeviceName);

			FunctionDeclaration pbxCallCallingDeviceType = new FunctionDeclaration
			{
				Name = "PBXCall.CallingDeviceType()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_CallingDeviceType_DESC,
				RetType = EParamType.eString,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallCallingDeviceType);

			// CalledPartyNumber, CalledPartyNumberCanonical and DialedNumber are three separate
			// parameterless "GET" entries, all ePhoneNumber.
			FunctionDeclaration pbxCallCalledPartyNumber = new FunctionDeclaration
			{
				Name = "PBXCall.CalledPartyNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_CalledPartyNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallCalledPartyNumber);

			FunctionDeclaration pbxCallCalledPartyNumberCanonical = new FunctionDeclaration
			{
				Name = "PBXCall.CalledPartyNumberCanonical()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_CalledPartyNumberCanonical_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallCalledPartyNumberCanonical);

			FunctionDeclaration pbxCallDialedNumber = new FunctionDeclaration
			{
				Name = "PBXCall.DialedNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_DialedNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallDialedNumber);

			// PBXCall.PostDialingDigits is "BOTH", with eDialString as both its return type and
			// its parameter type, following the single-parameter rule of the other "BOTH" entries.
			FunctionDeclaration pbxCallPostDialingDigits = new FunctionDeclaration
			{
				Name = "PBXCall.PostDialingDigits()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_PostDialingDigits_DESC,
				RetType = EParamType.eDialString,
				SetGet = "BOTH",
				ParamList = new Params(new[] { new ParamType
				{
					Name = "CallingPartyNumber",
					DefaultValue = null,
					Type = EParamType.eDialString
				} })
			};
			fnDcls.Add(pbxCallPostDialingDigits);

			FunctionDeclaration pbxCallConnectedNumber = new FunctionDeclaration
			{
				Name = "PBXCall.ConnectedNumber()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_ConnectedNumber_DESC,
				RetType = EParamType.ePhoneNumber,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallConnectedNumber);

			FunctionDeclaration pbxCallConnectedName = new FunctionDeclaration
			{
				Name = "PBXCall.ConnectedName()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_ConnectedName_DESC,
				RetType = EParamType.eString,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallConnectedName);

			// The call checks from IsOriginatorDisconnected through IsOnHold are parameterless
			// "GET" entries that each return eBool.
			FunctionDeclaration pbxCallIsOriginatorDisconnected = new FunctionDeclaration
			{
				Name = "PBXCall.IsOriginatorDisconnected()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_IsOriginatorDisconnected_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallIsOriginatorDisconnected);

			FunctionDeclaration pbxCallIsInternal = new FunctionDeclaration
			{
				Name = "PBXCall.IsInternal()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_IsInternal_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallIsInternal);

			FunctionDeclaration pbxCallIsFaxToneDetected = new FunctionDeclaration
			{
				Name = "PBXCall.IsFaxToneDetected()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_IsFaxToneDetected_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallIsFaxToneDetected);

			FunctionDeclaration pbxCallIsOnHold = new FunctionDeclaration
			{
				Name = "PBXCall.IsOnHold()",
				Desc = Resources.IDS_SYSFUNC_PBXCall_IsOnHold_DESC,
				RetType = EParamType.eBool,
				SetGet = "GET"
			};
			fnDcls.Add(pbxCallIsOnHold);

			// IsUserOrGroupBusy returns eInteger rather than eBool and takes the number to check
			// as its only ePhoneNumber parameter, declared "SET" like the other parameterised
			// queries.
			FunctionDeclaration pbxScriptIsUserOrGroupBusy = new FunctionDeclaration
			{
				Name = "PBXScript.IsUserOrGroupBusy()",
				Desc = Resources.IDS_SYSFUNC_PBXScript_IsUserOrGroupBusy_DESC,
				RetType = EParamType.eInteger,
				SetGet = "SET",
				ParamList = new Params(new[] { new ParamType { Name = "PhoneNumber", DefaultValue = null, Type = EParamType.ePhoneNumber } })
			};
			fnDcls.Add(pbxScriptIsUserOrGroupBusy);

			//
			// PBXScript Functions
			//
			FunctionDeclaration pbxScriptInstallLanguageId = new FunctionDeclaration
			{
				Name = "PBXScript.InstallLanguageId()",
				Desc = Resources.IDS_SYSFUNC_PBXScript_InstallLanguageId_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			// InstallLanguageId and SystemLanguageId, like PBXUser.LanguageId(), are parameterless
			// eInteger queries.
			fnDcls.Add(pbxScriptInstallLanguageId);

			FunctionDeclaration pbxScriptSystemLanguageId = new FunctionDeclaration
			{
				Name = "PBXScript.SystemLanguageId()",
				Desc = Resources.IDS_SYSFUNC_PBXScript_SystemLanguageId_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET"
			};
			fnDcls.Add(pbxScriptSystemLanguageId);

			//
			// Math Functions
			//

			FunctionDeclaration pbxMathNumericIncrement = new FunctionDeclaration
			{
				Name = "NumericIncrement()",
				Desc = Resources.IDS_SYSFUNC_NumericIncrement_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET",
				ParamList = new Params(new[] { new ParamType { Name = "num", DefaultValue = null, Type = EParamType.eInteger } })
			};
			fnDcls.Add(pbxMathNumericIncrement);

			// NumericDecrement mirrors NumericIncrement: "GET", one eInteger num with a null
			// default and an eInteger result.
			FunctionDeclaration pbxMathNumericDecrement = new FunctionDeclaration
			{
				Name = "NumericDecrement()",
				Desc = Resources.IDS_SYSFUNC_NumericDecrement_DESC,
				RetType = EParamType.eInteger,
				SetGet = "GET",
				ParamList = new Params(new[] { new ParamType { Name = "num", DefaultValue = null, Type = EParamType.eInteger } })
			};
			fnDcls.Add(pbxMathNumericDecrement);

			// Returned as built: nothing here sorts the collection or removes the Hidden entries.
			return fnDcls;
		}
	}
}
