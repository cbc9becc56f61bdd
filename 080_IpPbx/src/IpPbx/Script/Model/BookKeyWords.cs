/*
 * Defines the fixed text keys a PBX call-routing script model reads and writes: rule-condition
 * names, action names with their parameter keys, generic-engine block and result-state names,
 * built-in expression names, history list names, script variable names and Lua or book-file text
 * fragments. A rule or block name is followed by constants named with that name plus an
 * underscore, and these hold the keys of that rule's parameters. Many parameter keys share one
 * value across different rules, so only the enclosing rule or block name tells them apart. There
 * are no methods and no mutable state, and every member is a compile-time constant.
 */
using System;
using System.IO;

namespace IpPbx.Script.Model
{
    /// <summary>
    /// Holds only public const strings, which C# makes implicitly static, so callers read them
    /// through the type name and never need an instance. Const values are copied into each
    /// referencing assembly at compile time, so changing a value here takes effect elsewhere only
    /// after those assemblies are rebuilt.
    /// </summary>
    public class BookKeyWords
    {
        // ####################################################################
        // Situations
        public const string AllSituations = "AllSituations";
        /// <summary>
        /// Each situation key's value is the same text as its constant name, so code that matches
        /// or writes these strings sees exactly the identifier. None of the situation keys has
        /// parameter constants here.
        /// </summary>
        public const string IsAway = "IsAway";
        public const string IsDoNotDisturb = "IsDoNotDisturb";
        public const string IsLoggedIn = "IsLoggedIn";
        public const string IsBusy = "IsBusy";
        public const string IsOutOfOffice = "IsOutOfOffice";
        public const string IsOutlookBusy = "IsOutlookBusy";
        public const string NotLoggedIn = "NotLoggedIn";
        // ####################################################################
        // Calls
        public const string OnEveryCall = "OnEveryCall";
        /// <summary>
        /// Shows the naming pattern used throughout: the condition key is CallsWithCallerID, and
        /// its one parameter key is the same name plus _szCallingNum, holding the value
        /// "szCallingNum". The same parameter value comes back under ExceptCallsWithCallerID, so a
        /// lookup by value alone cannot tell the two rules apart.
        /// </summary>
        public const string CallsWithCallerID = "CallsWithCallerID";
        public const string CallsWithCallerID_szCallingNum = "szCallingNum";
        public const string CallsWithoutCallerID = "CallsWithoutCallerID";
        public const string InternalCall = "InternalCall";
        public const string ExternalCall = "ExternalCall";
        /// <summary>
        /// The constant is named CallsToExtension, but the text it yields is "CallsToTheBranch".
        /// Anything that searches stored data or logs must look for the value, not the identifier.
        /// </summary>
        public const string CallsToExtension = "CallsToTheBranch";
        public const string CallsToExtension_szCalledNum = "szCalledNum";
        public const string CallsToAllNumbers = "CallsToAllNumbers";
        // ####################################################################
        // Times
        public const string AnyTime = "AnyTime";
        /// <summary>
        /// Weekend and weekday keys carry no parameter constants, while DayOfWeek, WithinTheTimeOf
        /// and OutsideTheTimeOf below each have one or more parameter keys.
        /// </summary>
        public const string OnWeekends = "OnWeekends";
        public const string DuringTheWeek = "DuringTheWeek";
        /// <summary>
        /// Inside this class the simple name DayOfWeek means this string constant, not
        /// System.DayOfWeek. Code in this type that needs the enum must write the full name
        /// System.DayOfWeek.
        /// </summary>
        public const string DayOfWeek = "DayOfWeek";
        public const string DayOfWeek_szDays = "szDays";
        /// <summary>
        /// WithinTheTimeOf takes four range keys: begin date, begin time, end date and end time.
        /// The two ignore flags further down sit beside them as separate boolean keys.
        /// </summary>
        public const string WithinTheTimeOf = "WithinTheTimeOf";
        public const string WithinTheTimeOf_szBeginDate = "szBeginDate";
        public const string WithinTheTimeOf_szBeginTime = "szBeginTime";
        public const string WithinTheTimeOf_szEndDate = "szEndDate";
        public const string WithinTheTimeOf_szEndTime = "szEndTime";
        public const string WithinTheTimeOf_bIgnoreDate = "bIgnoreDate"; // obsolete
        public const string WithinTheTimeOf_bIgnoreTime = "bIgnoreTime"; // obsolete
        /// <summary>
        /// Every OutsideTheTimeOf parameter has the same value as its WithinTheTimeOf counterpart.
        /// For example, both begin-date constants yield "szBeginDate", so only the rule key decides
        /// whether a range means inside or outside.
        /// </summary>
        public const string OutsideTheTimeOf = "OutsideTheTimeOf";
        public const string OutsideTheTimeOf_szBeginDate = "szBeginDate";
        public const string OutsideTheTimeOf_szBeginTime = "szBeginTime";
        public const string OutsideTheTimeOf_szEndDate = "szEndDate";
        public const string OutsideTheTimeOf_szEndTime = "szEndTime";
        public const string OutsideTheTimeOf_bIgnoreDate = "bIgnoreDate"; // obsolete
        public const string OutsideTheTimeOf_bIgnoreTime = "bIgnoreTime"; // obsolete
        // ####################################################################
        // Exceptions
        public const string ExceptDayOfWeek = "ExceptDayOfWeek";
        public const string ExceptDayOfWeek_szDays = "szDays";
        /// <summary>
        /// As with CallsToExtension, the identifier says Extension but the value says
        /// "ExceptCallsToTheBranch", so matching must use the value.
        /// </summary>
        public const string ExceptCallsToExtension = "ExceptCallsToTheBranch";
        public const string ExceptCallsToExtension_szCalledNum = "szCalledNum";
        public const string ExceptCallsWithCallerID = "ExceptCallsWithCallerID";
        public const string ExceptCallsWithCallerID_szCallingNum = "szCallingNum";
        public const string ExceptWeekends = "ExceptWeekends";
        // ####################################################################
        // Common
        public const string Situations = "Situations";
        public const string Calls = "Calls";
        public const string Times = "Times";
        public const string Exceptions = "Exceptions";
        // ####################################################################
        // Terminate
        public const string Terminate = "Terminate";
        /// <summary>
        /// The parameter values follow the same short-prefix pattern used by most keys in this
        /// class (b, sz, n, r), and Terminate has this single parameter.
        /// </summary>
        public const string Terminate_nCause = "nCause";
        // ####################################################################
        // ConnectTo
        public const string ConnectTo = "ConnectTo";
        /// <summary>
        /// ConnectTo has six parameter keys. bPlayAlertSound and szAlertSound form a flag-and-sound
        /// pair, and ConnectToLoop below reuses both values.
        /// </summary>
        public const string ConnectTo_szDialNumber = "szDialNumber";
        public const string ConnectTo_bPlayAlertSound = "bPlayAlertSound"; // Performs PlaySoundEx
        public const string ConnectTo_szAlertSound = "szAlertSound";
        public const string ConnectTo_bProceedWithDestinationScript = "bProceedWithDestinationScript";
        public const string ConnectTo_bIncludeMobileDevices = "bIncludeMobileDevices";
        public const string ConnectTo_bOriginalDestination = "bOriginalDestination";
        // -----
        public const string ConnectToDTMF = "ConnectToDTMF";
        // ####################################################################
        // ConnectToLoop
        public const string ConnectToLoop = "ConnectToLoop";
        /// <summary>
        /// The identifier spells Accouncement but the value is "bPlayAnnouncementSound", and code
        /// that reads or writes the key works with the value.
        /// </summary>
        public const string ConnectToLoop_bPlayAccouncementSound = "bPlayAnnouncementSound";
        public const string ConnectToLoop_szDialNumber = "szDialNumber";
        /// <summary>
        /// Apart from the announcement flag, nNumberOfLoops is the only ConnectToLoop parameter
        /// with no counterpart under ConnectTo. The dial-number and alert-sound keys have the same
        /// values as their ConnectTo versions.
        /// </summary>
        public const string ConnectToLoop_nNumberOfLoops = "nNumberOfLoops";
        public const string ConnectToLoop_bPlayAlertSound = "bPlayAlertSound";
        public const string ConnectToLoop_szAlertSound = "szAlertSound";
        // ####################################################################
        // PlaySound
        public const string PlaySound = "PlaySound";
        // ####################################################################
        // Voicemail
        public const string Voicemail = "Voicemail";
        /// <summary>
        /// Voicemail_bGreeting through Voicemail_bUseStdVM have the same values as the FollowMe
        /// keys from FollowMe_bGreeting to FollowMe_bUseStdVM. RemoteInquiry reuses the server,
        /// user, password, encoded, folder and SSL values as well.
        /// </summary>
        public const string Voicemail_bGreeting = "bGreeting";
        public const string Voicemail_szGreetingSound = "szGreetingSound";
        public const string Voicemail_szUseDTMFAnnouncementSound = "szUseDTMFAnnouncementSound";
        public const string Voicemail_bAnnouncement = "bAnnouncement";
        public const string Voicemail_szAnnouncementSound = "szAnnouncementSound";
        public const string Voicemail_nRecordMessage = "nRecordMessage";
        public const string Voicemail_szAddress = "szAddress";
        public const string Voicemail_szServerName = "szServerName";
        public const string Voicemail_szUserName = "szUserName";
        public const string Voicemail_szPassword = "szPassword";
        public const string Voicemail_bPasswordEncoded = "bPasswordEncoded";
        public const string Voicemail_szMailFolder = "szMailFolder";
        public const string Voicemail_bUseSSL = "bUseSSL";
        public const string Voicemail_bUseStdVM = "bUseStdVM";
        /// <summary>
        /// Unlike the shared keys above, each enabled flag has its own value: "bVoiceMailEnabled"
        /// here, "bFollowMeEnabled" for FollowMe and "bRIEnabled" for RemoteInquiry. Code can
        /// therefore tell the three flags apart by value alone.
        /// </summary>
        public const string Voicemail_bEnabled = "bVoiceMailEnabled";
        // ####################################################################
        // RecordMessage
        public const string RecordMessage = "RecordMessage";
        /// <summary>
        /// RecordMessage pairs a stop-on-silence flag with a timeout key. The flag and its timeout
        /// are separate entries, so a reader has to look up both.
        /// </summary>
        public const string RecordMessage_bPlayBeep = "bPlayBeep";
        public const string RecordMessage_bStopOnSilence = "bStopOnSilence";
        public const string RecordMessage_nStopOnSilenceTimeout = "nStopOnSilenceTimeout";
        // ####################################################################
        // SendEMail
        public const string SendEmail = "SendEmail";
        public const string SendEmail_szAddress = "szAddress"; // obsolete
        public const string SendEmail_szSubject = "szSubject";
        public const string SendEmail_szBody = "szBody";
        /// <summary>
        /// bAttach, bAttachment, bAttachRecordedMessage and bAttachFile are four distinct values,
        /// and none of them equals another. For the attach choice, the text values None, Last and
        /// File are defined near the end of this class.
        /// </summary>
        public const string SendEmail_bAttach = "bAttach";
        public const string SendEmail_bAttachment = "bAttachment";
        public const string SendEmail_bAttachRecordedMessage = "bAttachRecordedMessage";
        public const string SendEmail_bAttachFile = "bAttachFile";
        public const string SendEmail_bSignalNewVoicemail = "bSignalNewVoicemail";
        public const string SendEmail_szFileNameToSend = "szFileNameToSend";
        public const string SendEmail_szUserName = "szUserName";
        // -----
        public const string SendEmail_szFrom = "szFrom";
        public const string SendEmail_szReplyTo = "szReplyTo";
        public const string SendEmail_szCC = "szCC";
        public const string SendEmail_szBCC = "szBCC";
        // ####################################################################
        // FollowMe
        public const string FollowMe = "FollowMe";
        public const string FollowMe_bAccept = "bAccept";
        public const string FollowMe_szAcceptSound = "szAcceptSound";
        public const string FollowMe_bDeliver = "bDeliver";
        public const string FollowMe_nDeliverSec = "nDeliverSec";
        /// <summary>
        /// FollowMe has three numbered forward slots. Each slot has a flag, a target and a seconds
        /// key whose values end in 1, 2 or 3, and HISTORY_FollowMe1 to HISTORY_FollowMe3 give one
        /// history name per slot.
        /// </summary>
        public const string FollowMe_bCallFwd1 = "bCallFwd1";
        public const string FollowMe_szCallFwdTo1 = "szCallFwdTo1";
        public const string FollowMe_nCallFwdSec1 = "nCallFwdSec1";
        public const string FollowMe_bCallFwd2 = "bCallFwd2";
        public const string FollowMe_szCallFwdTo2 = "szCallFwdTo2";
        public const string FollowMe_nCallFwdSec2 = "nCallFwdSec2";
        public const string FollowMe_bCallFwd3 = "bCallFwd3";
        public const string FollowMe_szCallFwdTo3 = "szCallFwdTo3";
        public const string FollowMe_nCallFwdSec3 = "nCallFwdSec3";
        // -----
        public const string FollowMe_bCallFwdVoice = "bCallFwdVoice";
        public const string FollowMe_bPreFwd = "bPreFwd";
        public const string FollowMe_szPreFwdSound = "szPreFwdSound";
        public const string FollowMe_bActivate = "bActivate";
        // -----
        public const string FollowMe_bGreeting = "bGreeting";
        public const string FollowMe_szGreetingSound = "szGreetingSound";
        public const string FollowMe_szUseDTMFAnnouncementSound = "szUseDTMFAnnouncementSound";
        public const string FollowMe_bAnnouncement = "bAnnouncement";
        public const string FollowMe_szAnnouncementSound = "szAnnouncementSound";
        public const string FollowMe_nRecordMessage = "nRecordMessage";
        public const string FollowMe_szAddress = "szAddress";
        public const string FollowMe_szServerName = "szServerName";
        public const string FollowMe_szUserName = "szUserName";
        public const string FollowMe_szPassword = "szPassword";
        public const string FollowMe_bPasswordEncoded = "bPasswordEncoded";
        public const string FollowMe_szMailFolder = "szMailFolder";
        public const string FollowMe_bUseSSL = "bUseSSL";
        public const string FollowMe_bUseStdVM = "bUseStdVM";
        public const string FollowMe_bEnabled = "bFollowMeEnabled";
        // ####################################################################
        // RemoteInquiry
        public const string RemoteInquiry = "RemoteInquiry";
        /// <summary>
        /// Most RemoteInquiry keys share their values with the Voicemail and FollowMe server keys.
        /// Only the enabled flag has its own value, "bRIEnabled".
        /// </summary>
        public const string RemoteInquiry_bEnabled = "bRIEnabled";
        public const string RemoteInquiry_szServerName = "szServerName";
        public const string RemoteInquiry_szUserName = "szUserName";
        public const string RemoteInquiry_szPassword = "szPassword";
        public const string RemoteInquiry_bPasswordEncoded = "bPasswordEncoded";
        public const string RemoteInquiry_szMailFolder = "szMailFolder";
        public const string RemoteInquiry_bUseSSL = "bUseSSL";
        // ####################################################################
        // Additional standard call handling
        public const string UnconditionalCallForwarding = "UnconditionalCallForwarding";
        public const string BusyCallForwarding = "BusyCallForwarding";
        public const string DelayCallForwarding = "DelayCallForwarding";
        /// <summary>
        /// Both action values begin with a lowercase "action" while their identifiers start with a
        /// capital A, and matching is on the value. ActionRedirectionLua has one parameter key,
        /// DTMF_INPUT, which has no lowercase short prefix.
        /// </summary>
        public const string ActionRedirectionLua = "actionRedirectionLua";
        public const string ActionRedirectionLua_DTMF_INPUT = "DTMF_INPUT";
        public const string ActionStandardRemoteInquiryLua = "actionStandardRemoteInquiryLua";
        public const string ActionStandardRemoteInquiryLua_bEnabled = "bEnabled";
        public const string ActionStandardRemoteInquiryLua_bUsePINPrompt = "bUsePINPrompt";
        /// <summary>
        /// The identifier spells Inqury, and the value is "szPin". That differs in case from
        /// Param_szPIN's "szPIN", so an ordinal comparison, the default for string.Equals, treats
        /// the two as different keys.
        /// </summary>
        public const string ActionStandardRemoteInquryLua_szPin = "szPin";
        public const string ActionStandardVoicemailLua = "actionStandardVoicemailLua";
        // ####################################################################
        // Generic Scripting Engine
        public const string GSE_Situation = "Situation";
        public const string GSE_Call = "Call";
        public const string GSE_Time = "Time";
        /// <summary>
        /// GSE_DayOfWeek has the same value as the condition key DayOfWeek, "DayOfWeek". Its
        /// parameter is the singular "szDay", while the condition uses "szDays".
        /// </summary>
        public const string GSE_DayOfWeek = "DayOfWeek";
        public const string GSE_DayOfWeek_szDay = "szDay";
        /// <summary>
        /// GetDTMFChar has five parameter keys. It can play from a variable whose name is held
        /// under szVariableToPlay, and it limits input with szDtmfMask.
        /// </summary>
        public const string GSE_GetDTMFChar = "GetDTMFChar";
        public const string GSE_GetDTMFChar_nRepetitions = "nRepetitions";
        public const string GSE_GetDTMFChar_nInterval = "nInterval";
        public const string GSE_GetDTMFChar_bPlayFromVariable = "bPlayFromVariable";
        public const string GSE_GetDTMFChar_szVariableToPlay = "szVariableToPlay";
        public const string GSE_GetDTMFChar_szDtmfMask = "szDtmfMask";
        /// <summary>
        /// GetDTMFString names its target variable with szVarName and has two separate stop rules.
        /// One is a stop-character flag with szStopChar, and the other is a length flag with
        /// nMaxLength.
        /// </summary>
        public const string GSE_GetDTMFString = "GetDTMFString";
        public const string GSE_GetDTMFString_szVarName = "szVarName";
        public const string GSE_GetDTMFString_bStopOnChar = "bStopOnChar";
        public const string GSE_GetDTMFString_bStopOnLength = "bStopOnLength";
        public const string GSE_GetDTMFString_szStopChar = "szStopChar";
        public const string GSE_GetDTMFString_nMaxLength = "nMaxLength";
        public const string GSE_SetVariable = "SetVariable";
        public const string GSE_SetVariable_szName = "szName";
        public const string GSE_SetVariable_szValue = "szValue";
        public const string GSE_Evaluate = "Evaluate";
        public const string GSE_Evaluate_bCondition = "bCondition";
        // Empty :-) used for User Script and End
        public const string GSE_Skip = "Skip";
        /// <summary>
        /// Disconnect and Comment have no parameter keys in this class.
        /// </summary>
        public const string GSE_Disconnect = "Disconnect";
        public const string GSE_Comment = "Comment";
        /// <summary>
        /// GSE_PlaySound has the same value as the action key PlaySound, "PlaySound". The
        /// bPlayControl value also appears under PlayMultipleSounds and SayText.
        /// </summary>
        public const string GSE_PlaySound = "PlaySound";
        public const string GSE_PlaySound_bSkipBegining = "bSkipBegining";
        public const string GSE_PlaySound_nSkipSeconds = "nSkipSeconds";
        public const string GSE_PlaySound_bPlayControl = "bPlayControl";
        public const string GSE_SayNumber = "SayNumber";
        public const string GSE_SayNumber_szDigitString = "szDigitString";
        public const string GSE_PlayMultipleSounds = "PlayMultipleSounds";
        public const string GSE_PlayMultipleSounds_bPlayControl = "bPlayControl";
        /// <summary>
        /// The sound-list key is "PlaySoundList", with no short prefix, unlike the other parameter
        /// values in this group.
        /// </summary>
        public const string GSE_PlayMultipleSounds_SoundList = "PlaySoundList";
        public const string GSE_SayDate = "SayDate";
        public const string GSE_SayDate_szDate = "szDate";
        public const string GSE_SayDate_bPlayDOF = "bPlayDOF";
        public const string GSE_SayDate_bSayTodayYesterday = "bSayTodayYesterday";
        public const string GSE_SayTime = "SayTime";
        public const string GSE_SayTime_szTime = "szTime";
        public const string GSE_SayTime_bSaySeconds = "bSaySeconds";
        // -----
        public const string GSE_IMAP4_ConnectToServer = "IMAP4_ConnectToServer";
        public const string GSE_IMAP4_ConnectToServer_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_ConnectToServer_szServerName = "szServerName";
        public const string GSE_IMAP4_ConnectToServer_szUserName = "szUserName";
        public const string GSE_IMAP4_ConnectToServer_szUserPassword = "szUserPassword";
        public const string GSE_IMAP4_ConnectToServer_bPasswordEncoded = "bPasswordEncoded";
        public const string GSE_IMAP4_ConnectToServer_szMailFolder = "szMailFolder";
        public const string GSE_IMAP4_ConnectToServer_bUseSSL = "bUseSSL";
        /// <summary>
        /// Optional outputs come as pairs: a bStore or bSave flag followed by an rVariable key for
        /// the target variable. For example, bStoreMailsCount goes with rVariableMailsCount.
        /// </summary>
        public const string GSE_IMAP4_ConnectToServer_bStoreMailsCount = "bStoreMailsCount";
        public const string GSE_IMAP4_ConnectToServer_rVariableMailsCount = "rVariableMailsCount";
        public const string GSE_IMAP4_ConnectToServer_bStoreRecentCount = "bStoreRecentCount";
        public const string GSE_IMAP4_ConnectToServer_rVariableRecentCount = "rVariableRecentCount";
        public const string GSE_IMAP4_GetMails = "IMAP4_GetMails";
        public const string GSE_IMAP4_GetMails_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_GetMails_bOnlyIpPbx = "bOnlyIpPbx";
        public const string GSE_IMAP4_GetMails_bOnlyWithAttachement = "bOnlyWithAttachement";
        public const string GSE_IMAP4_GetMails_bOnlyUnread = "bOnlyUnread";
        public const string GSE_IMAP4_GetMails_bOldestFirst = "bOldestFirst";
        public const string GSE_IMAP4_GetMails_rVariableNumberOfMails = "rVariableNumberOfMails";
        public const string GSE_IMAP4_GetMails_nNotOlderThanXDays = "nNotOlderThanXDays";
        public const string GSE_IMAP4_GetMails_nNotNewerThanXDays = "nNotNewerThanXDays";
        public const string GSE_IMAP4_GetMails_szOnlyFromAddress = "szOnlyFromAddress";
        public const string GSE_IMAP4_SeekMail = "IMAP4_SeekMail";
        public const string GSE_IMAP4_SeekMail_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_SeekMail_nAction = "nAction";
        public const string GSE_IMAP4_IsFirstMail = "IMAP4_IsFirstMail";
        public const string GSE_IMAP4_IsFirstMail_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_IsLastMail = "IMAP4_IsLastMail";
        public const string GSE_IMAP4_IsLastMail_rConnectionID = "rConnectionID";
        /// <summary>
        /// The identifiers and values both spell Atributes. Each mail attribute has its own bSave
        /// flag and rVariable key, eight pairs in all, from Date to HasPLAINBody.
        /// </summary>
        public const string GSE_IMAP4_GetMailAtributes = "IMAP4_GetMailAtributes";
        public const string GSE_IMAP4_GetMailAtributes_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_GetMailAtributes_bSaveDate = "bSaveDate";
        public const string GSE_IMAP4_GetMailAtributes_rVariableDate = "rVariableDate";
        public const string GSE_IMAP4_GetMailAtributes_bSaveTime = "bSaveTime";
        public const string GSE_IMAP4_GetMailAtributes_rVariableTime = "rVariableTime";
        public const string GSE_IMAP4_GetMailAtributes_bSaveCallerNumber = "bSaveCallerNumber";
        public const string GSE_IMAP4_GetMailAtributes_rVariableCallerNumber = "rVariableCallerNumber";
        public const string GSE_IMAP4_GetMailAtributes_bSaveCallerName = "bSaveCallerName";
        public const string GSE_IMAP4_GetMailAtributes_rVariableCallerName = "rVariableCallerName";
        public const string GSE_IMAP4_GetMailAtributes_bSaveIsVoicemail = "bSaveIsVoicemail";
        public const string GSE_IMAP4_GetMailAtributes_rVariableIsVoicemail = "rVariableIsVoicemail";
        public const string GSE_IMAP4_GetMailAtributes_bSaveVoicemailLength = "bSaveVoicemailLength";
        public const string GSE_IMAP4_GetMailAtributes_rVariableVoicemailLength = "rVariableVoicemailLength";
        public const string GSE_IMAP4_GetMailAtributes_bSaveProcessedFlag = "bSaveProcessedFlag";
        public const string GSE_IMAP4_GetMailAtributes_rVariableProcessedFlag = "rVariableProcessedFlag";
        public const string GSE_IMAP4_GetMailAtributes_bSaveHasHTMLBody = "bSaveHasHTMLBody";
        public const string GSE_IMAP4_GetMailAtributes_rVariableHasHTMLBody = "rVariableHasHTMLBody";
        public const string GSE_IMAP4_GetMailAtributes_bSaveHasPLAINBody = "bSaveHasPLAINBody";
        public const string GSE_IMAP4_GetMailAtributes_rVariableHasPLAINBody = "rVariableHasPLAINBody";
        public const string GSE_IMAP4_DeleteMail = "IMAP4_DeleteMail";
        public const string GSE_IMAP4_DeleteMail_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_SaveVoicemailToTmpFile = "IMAP4_SaveVoicemailToTmpFile";
        public const string GSE_IMAP4_SaveVoicemailToTmpFile_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_SetMailAtributes = "IMAP4_SetMailAtributes";
        public const string GSE_IMAP4_SetMailAtributes_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_SetMailAtributes_bSetReadState = "bSetReadState";
        public const string GSE_IMAP4_SetMailAtributes_nReadState = "nReadState";
        /// <summary>
        /// GetMail uses the same save-flag and variable-key pairing for six fields, from From to
        /// PLAINBody.
        /// </summary>
        public const string GSE_IMAP4_GetMail = "IMAP4_GetMail";
        public const string GSE_IMAP4_GetMail_rConnectionID = "rConnectionID";
        public const string GSE_IMAP4_GetMail_bSaveFrom = "bSaveFrom";
        public const string GSE_IMAP4_GetMail_rVariableFrom = "rVariableFrom";
        public const string GSE_IMAP4_GetMail_bSaveTo = "bSaveTo";
        public const string GSE_IMAP4_GetMail_rVariableTo = "rVariableTo";
        public const string GSE_IMAP4_GetMail_bSaveCc = "bSaveCc";
        public const string GSE_IMAP4_GetMail_rVariableCc = "rVariableCc";
        public const string GSE_IMAP4_GetMail_bSaveSubject = "bSaveSubject";
        public const string GSE_IMAP4_GetMail_rVariableSubject = "rVariableSubject";
        public const string GSE_IMAP4_GetMail_bSaveHTMLBody = "bSaveHTMLBody";
        public const string GSE_IMAP4_GetMail_rVariableHTMLBody = "rVariableHTMLBody";
        public const string GSE_IMAP4_GetMail_bSavePLAINBody = "bSavePLAINBody";
        public const string GSE_IMAP4_GetMail_rVariablePLAINBody = "rVariablePLAINBody";
        /// <summary>
        /// Start carries a szUserScript key and End carries a szReturnValue key. Under GSE_Skip the
        /// existing note says Skip stands in for User Script and End.
        /// </summary>
        public const string GSE_Start = "Start";
        public const string GSE_Start_szUserScript = "szUserScript";
        public const string GSE_End = "End";
        public const string GSE_End_szReturnValue = "szReturnValue";
        /// <summary>
        /// GSE_Hold yields "gseHold" but GSE_gseHold yields "gseHoldEx". GSE_Activate and
        /// GSE_gseActivate share the value "gseActivate", and so do the two WaitForDisconnect
        /// constants.
        /// </summary>
        public const string GSE_Hold = "gseHold";
        public const string GSE_Activate = "gseActivate";
        public const string GSE_WaitForDisconnect = "gseWaitForDisconnect";
        public const string GSE_InsertScript = "InsertScript";
        public const string GSE_InsertScript_szScriptCode = "szScriptCode";
        /// <summary>
        /// RunEditorAction has a count key, nParamCount, alongside one name key and one value key,
        /// szParamName and szParamValue.
        /// </summary>
        public const string GSE_RunEditorAction = "RunEditorAction";
        public const string GSE_RunEditorAction_szName = "szName";
        public const string GSE_RunEditorAction_nParamCount = "nParamCount";
        public const string GSE_RunEditorAction_szParamName = "szParamName";
        public const string GSE_RunEditorAction_szParamValue = "szParamValue";
        public const string GSE_SayText = "SayText";
        public const string GSE_SayText_bUseTextFromFile = "bUseTextFromFile";
        public const string GSE_SayText_szSource = "szSource";
        public const string GSE_SayText_nLanguageID = "nLanguageID";
        public const string GSE_SayText_bPlayControl = "bPlayControl";
        public const string GSE_CreateQueue = "CreateQueue";
        /// <summary>
        /// CreateQueue's queue key is "QueueIDValue", while SetQueueAttributes, GetQueueAttributes,
        /// DeleteQueue and ProcessCallByQueue all use "QueueID".
        /// </summary>
        public const string GSE_CreateQueue_QueueID = "QueueIDValue";
        public const string GSE_CallQueue = "CallQueue";
        public const string GSE_SetQueueAttributes = "SetQueueAttributes";
        public const string GSE_SetQueueAttributes_QueueID = "QueueID";
        public const string GSE_SetQueueAttributes_szDestination = "szDestination";
        public const string GSE_SetQueueAttributes_nMaxQueueSize = "nMaxQueueSize";
        public const string GSE_SetQueueAttributes_nQueueTimeout = "nQueueTimeout";
        public const string GSE_SetQueueAttributes_szWaitMusic = "szWaitMusic";
        public const string GSE_SetQueueAttributes_bPlayAnnouncements = "bPlayAnnouncements";
        public const string GSE_SetQueueAttributes_szSayPositionPre = "szSayPositionPre";
        public const string GSE_SetQueueAttributes_szSayPositionPost = "szSayPositionPost";
        public const string GSE_SetQueueAttributes_nTimeToNextAnnouncement = "nTimeToNextAnnouncement";
        /// <summary>
        /// GetQueueAttributes pairs each bGet flag with a result key. It also has remaining-time
        /// and average-call-time keys that SetQueueAttributes does not define.
        /// </summary>
        public const string GSE_GetQueueAttributes = "GetQueueAttributes";
        public const string GSE_GetQueueAttributes_QueueID = "QueueID";
        public const string GSE_GetQueueAttributes_bGetDestination = "bGetDestination";
        public const string GSE_GetQueueAttributes_szDestination = "szDestination";
        /// <summary>
        /// The identifier and value both use Akt in AktQueueSize, and matching uses the value text.
        /// </summary>
        public const string GSE_GetQueueAttributes_bGetAktQueueSize = "bGetAktQueueSize";
        public const string GSE_GetQueueAttributes_nAktQueueSize = "nAktQueueSize";
        public const string GSE_GetQueueAttributes_bGetMaxQueueSize = "bGetMaxQueueSize";
        public const string GSE_GetQueueAttributes_nMaxQueueSize = "nMaxQueueSize";
        public const string GSE_GetQueueAttributes_bGetQueueTimeout = "bGetQueueTimeout";
        public const string GSE_GetQueueAttributes_nQueueTimeout = "nQueueTimeout";
        public const string GSE_GetQueueAttributes_bGetWaitMusic = "bGetWaitMusic";
        public const string GSE_GetQueueAttributes_szWaitMusic = "szWaitMusic";
        public const string GSE_GetQueueAttributes_bGetSayPositionPre = "bGetSayPositionPre";
        public const string GSE_GetQueueAttributes_szSayPositionPre = "szSayPositionPre";
        public const string GSE_GetQueueAttributes_bGetSayPositionPost = "bGetSayPositionPost";
        public const string GSE_GetQueueAttributes_szSayPositionPost = "szSayPositionPost";
        public const string GSE_GetQueueAttributes_bGetSayRemainingTimePre = "bGetSayRemainingTimePre";
        public const string GSE_GetQueueAttributes_szSayRemainingTimePre = "szSayRemainingTimePre";
        public const string GSE_GetQueueAttributes_bGetSayRemainingTimePost = "bGetSayRemainingTimePost";
        public const string GSE_GetQueueAttributes_szSayRemainingTimePost = "szSayRemainingTimePost";
        public const string GSE_GetQueueAttributes_bGetTimeToNextAnnouncement = "bGetTimeToNextAnnouncement";
        public const string GSE_GetQueueAttributes_nTimeToNextAnnouncement = "nTimeToNextAnnouncement";
        public const string GSE_GetQueueAttributes_bGetAverageCallTime = "bGetAverageCallTime";
        public const string GSE_GetQueueAttributes_nAverageCallTime = "nAverageCallTime";
        public const string GSE_DeleteQueue = "DeleteQueue";
        public const string GSE_DeleteQueue_QueueID = "QueueID";
        public const string GSE_ProcessCallByQueue = "ProcessCallByQueue";
        public const string GSE_ProcessCallByQueue_QueueID = "QueueID";
        /// <summary>
        /// The position values nPositionTop "1" and nPositionBottom "2" are defined near the end of
        /// this class as strings, not numbers.
        /// </summary>
        public const string GSE_ProcessCallByQueue_nPosition = "nPosition";
        // --------------------------------------------------
        public const string GSE_gseStart = "gseStart";
        public const string GSE_gseSituation = "gseSituation";
        public const string GSE_gseTerminate = "gseTerminate";
        public const string GSE_gseConnectTo = "gseConnectToEx6";
        public const string GSE_gsePlaySound = "gsePlaySoundEx2";
        public const string GSE_gseRecordMessage = "gseRecordMessageEx4";
        public const string GSE_gseSendEMail = "gseSendEMailEx3";
        public const string GSE_gseFollowMe = "gseFollowMeEx8";
        public const string GSE_gseVoicemail = "gseVoicemailEx7";
        public const string GSE_gseRemoteInquiry = "gseRemoteInquiryEx5";
        public const string GSE_gseGetDTMFChar = "gseGetDTMFCharEx3";
        public const string GSE_gseCalls = "gseCalls";
        public const string GSE_gseTimes = "gseTimes";
        public const string GSE_gseDayOfWeek = "gseDayOfWeekEx";
        public const string GSE_gseConnectToLoop = "gseConnectToLoopEx4";
        public const string GSE_gseGetDTMFString = "gseGetDTMFStringEx2";
        public const string GSE_gseSetVariable = "gseSetVariable";
        public const string GSE_gseEvaluate = "gseEvaluateEx";
        public const string GSE_gseSayNumber = "gseSayNumberEx";
        public const string GSE_gsePlayMultipleSounds = "gsePlayMultipleSoundsEx3";
        public const string GSE_gseSayDate = "gseSayDateEx2";
        public const string GSE_gseSayTime = "gseSayTimeEx";
        public const string GSE_gseIMAP4_ConnectToServer = "gseIMAP4_ConnectToServerEx3";
        public const string GSE_gseIMAP4_GetMails = "gseIMAP4_GetMailsEx3";
        public const string GSE_gseIMAP4_SeekMail = "gseIMAP4_SeekMailEx";
        public const string GSE_gseIMAP4_IsFirstMail = "gseIMAP4_IsFirstMailEx";
        public const string GSE_gseIMAP4_IsLastMail = "gseIMAP4_IsLastMailEx";
        public const string GSE_gseIMAP4_GetMailAtributes = "gseIMAP4_GetMailAtributesEx3";
        public const string GSE_gseIMAP4_DeleteMail = "gseIMAP4_DeleteMailEx";
        public const string GSE_gseIMAP4_SaveVoicemailToTmpFile = "gseIMAP4_SaveVoicemailToTmpFileEx3";
        public const string GSE_gseIMAP4_SetMailAtributes = "gseIMAP4_SetMailAtributesEx2";
        public const string GSE_gseIMAP4_GetMail = "gseIMAP4_GetMailEx2";
        public const string GSE_gseHold = "gseHoldEx";
        public const string GSE_gseActivate = "gseActivate";
        public const string GSE_gseWaitForDisconnect = "gseWaitForDisconnect";
        public const string GSE_gseInsertScript = "gseInsertScript";
        public const string GSE_gseRunEditorAction = "gseRunEditorAction";
        public const string GSE_gseSayText = "gseSayTextEx";
        public const string GSE_gseQueue_CreateQueue = "gseQueue_CreateQueue";
        public const string GSE_gseQueue_SetQueueAttributes = "gseQueue_SetQueueAttributes";
        public const string GSE_gseQueue_GetQueueAttributes = "gseQueue_GetQueueAttributesEx";
        public const string GSE_gseQueue_DeleteQueue = "gseQueue_DeleteQueue";
        public const string GSE_gseQueue_ProcessCallByQueue = "gseQueue_ProcessCallByQueue";
        // -----
        public const string GSE_gseStateStarted = "gseStateStarted";
        public const string GSE_gseStateTrue = "gseStateTrue";
        public const string GSE_gseStateFalse = "gseStateFalse";
        public const string GSE_gseStateTerminated = "gseStateTerminated";
        public const string GSE_gseStateConnected = "gseStateConnected";
        public const string GSE_gseStateNoAnswer = "gseStateNoAnswer";
        public const string GSE_gseStateDisconnected = "gseStateDisconnected";
        public const string GSE_gseStatePlayed = "gseStatePlayed";
        public const string GSE_gseStateNoPlayed = "gseStateNoPlayed";
        public const string GSE_gseStateDTMFKeyPressed = "gseStateDTMFKeyPressed";
        public const string GSE_gseStateSent = "gseStateSent";
        public const string GSE_gseStateFollowMeNext = "gseStateFollowMeNext";
        /// <summary>
        /// Twelve key states, numbered Key0 through Key11. This class does not say which key each
        /// number stands for.
        /// </summary>
        public const string GSE_gseStateKey0 = "gseStateKey0";
        public const string GSE_gseStateKey1 = "gseStateKey1";
        public const string GSE_gseStateKey2 = "gseStateKey2";
        public const string GSE_gseStateKey3 = "gseStateKey3";
        public const string GSE_gseStateKey4 = "gseStateKey4";
        public const string GSE_gseStateKey5 = "gseStateKey5";
        public const string GSE_gseStateKey6 = "gseStateKey6";
        public const string GSE_gseStateKey7 = "gseStateKey7";
        public const string GSE_gseStateKey8 = "gseStateKey8";
        public const string GSE_gseStateKey9 = "gseStateKey9";
        public const string GSE_gseStateKey10 = "gseStateKey10";
        public const string GSE_gseStateKey11 = "gseStateKey11";
        /// <summary>
        /// There is one state per weekday. Each value is "gseState" followed by the English day
        /// name, in the same spelling as the Monday to Sunday constants below.
        /// </summary>
        public const string GSE_gseStateMonday = "gseStateMonday";
        public const string GSE_gseStateTuesday = "gseStateTuesday";
        public const string GSE_gseStateWednesday = "gseStateWednesday";
        public const string GSE_gseStateThursday = "gseStateThursday";
        public const string GSE_gseStateFriday = "gseStateFriday";
        public const string GSE_gseStateSaturday = "gseStateSaturday";
        public const string GSE_gseStateSunday = "gseStateSunday";
        /// <summary>
        /// The identifier says Readed but the value is "gseStateDTMFStringCollected".
        /// </summary>
        public const string GSE_gseStateDTMFStringReaded = "gseStateDTMFStringCollected";
        public const string GSE_gseStateSetVariableNext = "gseStateSetVariableNext";
        public const string GSE_gseStateEvaluateMatch = "gseStateEvaluateMatch";
        public const string GSE_gseStateEvaluateNoMatch = "gseStateEvaluateNoMatch";
        public const string GSE_gseStateTimeout = "gseStateTimeout";
        public const string GSE_gseStateDisconnection = "gseStateDisconnection";
        public const string GSE_gseStateRecorded = "gseStateRecorded";
        public const string GSE_gseStateFailed = "gseStateFailed";
        /// <summary>
        /// IMAP4 blocks use five states of their own: error, success, failed, true and false.
        /// </summary>
        public const string GSE_gseStateIMAP4Error = "gseStateIMAP4Error";
        public const string GSE_gseStateIMAP4Success = "gseStateIMAP4Success";
        public const string GSE_gseStateIMAP4Failed = "gseStateIMAP4Failed";
        public const string GSE_gseStateIMAP4True = "gseStateIMAP4True";
        public const string GSE_gseStateIMAP4False = "gseStateIMAP4False";
        public const string GSE_gseStateOnHold = "gseStateOnHold";
        public const string GSE_gseStateActivated = "gseStateActivated";
        public const string GSE_gseStateProceedWDstScr = "gseStateProceedWDstScr";
        public const string GSE_gseStateSilenceDetected = "gseStateSilenceDetected";
        public const string GSE_gseStateExecuted = "gseStateExecuted";
        public const string GSE_gseStateNotDelivered = "gseStateNotDelivered";
        public const string GSE_gseStateCreated = "gseStateCreated";
        public const string GSE_gseStateExists = "gseStateExists";
        public const string GSE_gseStateOk = "gseStateOk";
        public const string GSE_gseStateSizeExceeded = "gseStateSizeExceeded";
        public const string GSE_gseStateDestinationUnreachable = "gseStateDestinationUnreachable";
        public const string GSE_gseStateQueueTimeout = "gseStateQueueTimeout";
        public const string GSE_gseStateOnlyStopChar = "gseStateOnlyStopChar";
        // ####################################################################
        // elements of DTD User Book file - GSE GESBuildIn functions
        public const string GSEBuildIn_Time = "CurTime()";
        public const string GSEBuildIn_Date = "CurDate()";
        public const string GSEBuildIn_CallerID = "CallerID()";
        public const string GSEBuildIn_Extension = "Extension()";
        public const string GSEBuildIn_CallStart = "CallStart()";
        public const string GSEBuildIn_CallDuration = "CallDuration()";
        public const string GSEBuildIn_DayOfWeek = "CurDayOfWeek()";
        public const string GSEBuildIn_DateTime = "CurDateTime()";
        public const string GSEBuildIn_CallerName = "CallerName()";
        public const string GSEBuildIn_Hour = "CurHour()";
        public const string GSEBuildIn_Minute = "CurMinute()";
        public const string GSEBuildIn_Second = "CurSecond()";
        public const string GSEBuildIn_Day = "CurDay()";
        public const string GSEBuildIn_Month = "CurMonth()";
        public const string GSEBuildIn_Year = "CurYear()";
        public const string GSEBuildIn_LastCause = "LastCause()";
        public const string GSEBuildIn_CallerNumber = "CallerNumber()";
        public const string GSEBuildIn_RecordLen = "RecordLen()";
        // ####################################################################
        // Parameters
        public const string Param_nTimeout = "nTimeout";
        public const string Param_bUseTimeout = "bUseTimeout";
        public const string Param_bUseDTMFMask = "bUseDTMFMask";
        public const string Param_fMask = "fMask";
        public const string Param_bStoreToVariable = "bStoreToVariable";
        public const string Param_rszVariableName = "rszVariableName";
        public const string Param_bResetVariableContent = "bResetVariableContent";
        public const string Param_szCallingPartyNumber = "szCallingPartyNumber";
        public const string Param_bUseDTMF = "bUseDTMF";
        public const string Param_szSound = "szSound";
        public const string Param_bPlaySound = "bPlaySound";
        public const string Param_bUsePINPrompt = "bUsePINPrompt";
        public const string Param_szPIN = "szPIN";
        public const string Param_bUseStdRI = "bUseStdRI";
        public const string Param_bStdRIWithoutPIN = "bStdRIWithoutPIN";
        /// <summary>
        /// Param_bUseFromCriteria has the value "bUseFromCriteria". The system variable
        /// SRS_g_bUseFromCriteria below adds only the "g_" prefix.
        /// </summary>
        public const string Param_bUseFromCriteria = "bUseFromCriteria";
        public const string Param_bSaveTmpFileNameToVar = "bSaveTmpFileNameToVar";
        public const string Param_rszVarToSaveTmpFileName = "rszVarToSaveTmpFileName";
        /// <summary>
        /// "True" and "False" are capitalised, while SCRIPT_True_LUA and SCRIPT_False_LUA below are
        /// the lowercase Lua literals. Code that writes Lua must choose the matching pair.
        /// </summary>
        public const string True = "True";
        public const string False = "False";
        /// <summary>
        /// Undefined is the literal "???". Code that compares against it must use this constant
        /// rather than a null or empty check.
        /// </summary>
        public const string Undefined = "???";
        /// <summary>
        /// These seven values equal the names of the System.DayOfWeek members, so, for example,
        /// System.DayOfWeek.Monday.ToString() compares equal to Monday.
        /// </summary>
        public const string Monday = "Monday";
        public const string Tuesday = "Tuesday";
        public const string Wednesday = "Wednesday";
        public const string Thursday = "Thursday";
        public const string Friday = "Friday";
        public const string Saturday = "Saturday";
        public const string Sunday = "Sunday";
        public const string Location = "Location"; // obsolete
        public const string ONLYRIGHT = "ONLYRIGHT"; // obsolete        
        public const string ONLYLEFT  = "ONLYLEFT"; // obsolete
        public const string BOTH = "BOTH"; // obsolete
        public const string Priority = "Priority";
        public const string SkipOnNotConnected = "SkipOnNotConnected"; // obsolete
        /// <summary>
        /// szMySelf is GetMySelf's text with a leading "=", which is its only difference. MySelf is
        /// a separate lowercase word, "myself".
        /// </summary>
        public const string szMySelf = "=IpPbx.GetMySelfString()";
        public const string MySelf = "myself";
        /// <summary>
        /// INBOX is the mailbox name IMAP reserves for a user's main mailbox.
        /// </summary>
        public const string INBOX = "INBOX";
        // IMAP attachment selection filters
        public const string ALL = "ALL";    // also for 1st param in "send email"
        public const string NONE = "NONE";  // also for 1st param in "send email"
        /// <summary>
        /// szNoSelection has the same text as its identifier.
        /// </summary>
        public const string szNoSelection = "szNoSelection";
        // -----
        // 1st param in "send email" 
        public const string NoAttach   ="None"; // previously as false
        /// <summary>
        /// NoAttach yields "None", which differs in case from NONE's "NONE". An ordinal comparison
        /// treats the two as different values.
        /// </summary>
        public const string AttachMsg  ="Last"; // msg recorded in INBOX
        public const string AttachFile ="File"; // previously as true
        // -----
        public const string nPositionTop = "1";
        public const string nPositionBottom = "2";
        public const string OrgDestination = "*orgdst*"; // obsolete
        /// <summary>
        /// Each value is the text of a call expression, with parentheses, naming an IpPbx member.
        /// szMySelf above is the GetMySelf text with "=" in front.
        /// </summary>
        public const string GetMySelf = "IpPbx.GetMySelfString()";
        public const string GetOrgDestination = "IpPbx.GetOrgDestinationString()";
        public const string GetPlayAttachment = "IpPbx.GetPlayAttachmentString()";
        public const string GetPlaySystemHoldMusic = "IpPbx.GetPlaySystemHoldMusicString()";
        public const string GetEmpty = "IpPbx.GetEmptyString()";
        // ####################################################################
        // history
        public const string HISTORY_ConnectToLoop = "ConnectToLoop";
        public const string HISTORY_ConnectTo = "ConnectTo";
        public const string HISTORY_FollowMe1 = "FollowMe1";
        public const string HISTORY_FollowMe2 = "FollowMe2";
        public const string HISTORY_FollowMe3 = "FollowMe3";
        public const string HISTORY_InputCallerID = "InputCallerID";
        public const string HISTORY_SendEmailFrom = "SendEMailFrom";
        public const string HISTORY_SendEmailReplyTo = "SendEMailReplyTo";
        public const string HISTORY_SendEmailCC = "SendEMailCC";
        public const string HISTORY_SendEmailBCC = "SendEMailBCC";
        public const string HISTORY_BusyCallFwd = "BusyCallFwd";
        public const string HISTORY_DelayCallFwd = "DelayCallFwd";
        public const string HISTORY_UnconditionalCallFwd = "UnconditionalCallFwd";
        /// <summary>
        /// There are three numbered RemoteInquiry history names, as there are three numbered
        /// FollowMe names above.
        /// </summary>
        public const string HISTORY_RemoteInquiry1 = "RemoteInquiry1";
        public const string HISTORY_RemoteInquiry2 = "RemoteInquiry2";
        public const string HISTORY_RemoteInquiry3 = "RemoteInquiry3";
        public const string HISTORY_Evaluate = "Evaluate";
        public const string HISTORY_PlayMultiSounds = "PlayMultiSounds";
        public const string HISTORY_CallQueue = "CallQueue";
        public const string HISTORY_ParallelCalls = "ParallelCalls";
        public const string HISTORY_MobileExtensionNums = "MobileExtensionNums";
        public const string HISTORY_MECallingPartyNums = "MECallingPartyNums";
        // ####################################################################
        // Script variables
        // ####################################################################
        // to get information from IpPbx.Exec
        public const string SCRIPT_bRuleResult = "bRuleResult";
        public const string SCRIPT_szState = "szState";
        // to set and get system variables of Standard Remote Inquiry
        public const string SRS_g_bEnabled = "g_bStdRiEnabled";
        public const string SRS_g_szServerName = "g_szStdRiServerName";
        public const string SRS_g_szUserName = "g_szStdRiUserName";
        public const string SRS_g_szPassword = "g_szStdRiPassword";
        public const string SRS_g_szMailFolder = "g_szStdRiMailFolder";
        public const string SRS_g_bUseSSL = "g_bStdRiUseSSL";
        public const string SRS_g_bUsePINPrompt = "g_bStdRiUsePINPrompt";
        public const string SRS_g_szPIN = "g_szStdRiPIN";
        public const string SRS_g_bUseFromCriteria = "g_bUseFromCriteria";
        // system variables for Parallel Calls
        public const string SRS_g_bEnableParallelCalls = "g_bEnableParallelCalls";
        public const string SRS_g_szParallelNumbers = "g_szParallelNumbers";
        // ####################################################################
        // general
        // CRM script recognized as GSE(&CRM) or CRM script in IpPbx.Script.Exec
        public const string CRM_SCRIPT_IDS = "$$$CRMScript$$$";
        public const string GSE_SCRIPT_IDS = "$$$GSEScript$$$";
        public const string BASE_CRM_SCRIPT_IDS = "$$$BaseScript$$$";
        /// <summary>
        /// Most version and include formats come in pairs. The plain form uses printf-style %d or
        /// %s, and the _CS form uses a .NET composite placeholder. For example,
        /// String.Format(SCRIPT_LUA_ScriptVersion_CS, 7) gives "-- ScriptVersion: 7".
        /// </summary>
        public const string SCRIPT_LUA_ScriptVersion = "-- ScriptVersion: %d";
        public const string SCRIPT_LUA_ScriptVersion_CS = "-- ScriptVersion: {0}";
        public const string SCRIPT_LUA_CRMVersion = "-- CRMVersion: %d.%d.%d.%d";
        public const string SCRIPT_LUA_CRMVersion_CS = "-- CRMVersion: {0}";
        /// <summary>
        /// The template is the version line without the "-- " comment marker and without the
        /// number. The two format constants are the number parts alone, in printf and composite
        /// style.
        /// </summary>
        public const string SCRIPT_LUA_CRMVersion_Template = "CRMVersion: ";
        public const string SCRIPT_LUA_CRMVersion_Format = "%d.%d.%d.%d";
        public const string SCRIPT_LUA_CRMVersion_Format_CS = "{0}";
        /// <summary>
        /// For example, String.Format(SCRIPT_LUA_include_CS, "a.lua") gives -- #include "a.lua". It
        /// begins with "--", so Lua reads it as a comment.
        /// </summary>
        public const string SCRIPT_LUA_include = "-- #include \"%s\"";
        public const string SCRIPT_LUA_include_CS = "-- #include \"{0}\"";
        public const string SCRIPT_LUA_TEMPLATE_FILE_NAME = "Templates_V4.3.lua";
        /// <summary>
        /// GSEVersion has only the printf-style form, and no _CS twin is defined.
        /// </summary>
        public const string SCRIPT_LUA_GSEVersion = "-- GSEVersion: %d.%d.%d.%d";
        // ----
        public const string SCRIPT_SRB_CRMVersion = "CRMVersion: %s";
        public const string SCRIPT_SRB_UserBookVersion = "UserBookVersion: %s";
        // ----
        public const string SCRIPT_rulePostProcessingName = "rulePostProcessing";

        // Temporary Tag in LUA file for storing information about CRMR
        //  Backward compatibility
        public const string SCRIPT_TAG_LUA_FuncDefBegin  = "--<Name>"; // LUA2CRMR conversion
        /// <summary>
        /// The begin tags start with "--", so Lua reads the rest of their line as a comment. The
        /// end tags lack that marker, so they are skipped by Lua only when they sit on the same
        /// line as their begin tag.
        /// </summary>
        public const string SCRIPT_TAG_LUA_FuncDefEnd    = "</Name>";
        public const string SCRIPT_TAG_LUA_DescDefBegin  = "--<Description>";
        public const string SCRIPT_TAG_LUA_DescDefEnd    = "</Description>";
        // ----
        public const string SCRIPT_LUA_EOL = "\r\n";
        public const string SCRIPT_SRB_EOL = "\r\n";
        /// <summary>
        /// Includes a trailing space. Most comment-style Lua constants in this class begin with the
        /// same "-- " text.
        /// </summary>
        public const string SCRIPT_LUA_COMMENT = "-- ";
        // Information about standard rules, based on information from CRM SDK
        public const string SCRIPT_CRM_RecordMessage_Name = "RecordMessageEx2";
        public const string SCRIPT_CRM_FollowMe_Name = "FollowMeEx5";
        public const string SCRIPT_CRM_Voicemail_Name = "VoicemailEx5";
        public const string SCRIPT_CRM_RemoteInquiry_Name = "crmRemoteInquiryEx4";
        public const string SCRIPT_CRM_ConnectTo_Name = "ConnectToEx3";
        // there is function SCRIPT_CRM_WithinTheTimeOf  and SCRIPT_CRM_OutsideTheTimeOf
        // corresponding to rule WithTheTimeOf (start-stop)
        public const string SCRIPT_CRM_WithinTheTimeOf = "WithinTheTimeOfEx";
        public const string SCRIPT_CRM_OutsideTheTimeOf = "OutsideTheTimeOfEx";
        // ####################################################################
        // for compiling *SLH file to PBX Lua
        // Lua script definition
        public const string SCRIPT_RULE_DEFINITION_LUA     = "-- $$$ RULE: ";
        // RULE TYPES - EndUser defined
        public const string SCRIPT_COMMENT1_LUA            = "-- RULE TYPES: 1 - SYSTEM, 2 - CRM, 3 - GSE, 4 - DRAFT";
        /// <summary>
        /// Each global-variable format takes one %s name. For example, "Rule1" turns the
        /// display-name format into "g_sz_Rule1_DispName".
        /// </summary>
        public const string SCRIPT_VAR_DISP_NAME   = "g_sz_%s_DispName";  // name of global name with disp name
        public const string SCRIPT_VAR_IS_ACTIVE   = "g_b_%s_IsActive";  // name of global bool var, yes/no
        public const string SCRIPT_VAR_RULE_TYPE   = "g_n_%s_Type";  // name of global numeric var, rule type
        // Lua script param values
        public const string SCRIPT_True_LUA            = "true";
        public const string SCRIPT_False_LUA           = "false";
        public const string SCRIPT_rInputParams        = "rInputParams"; 
        public const string SCRIPT_SetGSEInputParamValue = "SetGSEInputParamValue";
        /// <summary>
        /// Sets a Lua variable to a quoted version. The printf form takes four integers and the _CS
        /// form takes one, as with the CRMVersion lines above.
        /// </summary>
        public const string SCRIPT_LUA_Init_CRMVersion = "szCRMVersion = \"%d.%d.%d.%d\"";
        public const string SCRIPT_LUA_Init_CRMVersion_CS = "szCRMVersion = \"{0}\"";
        public const string SCRIPT_LUA_CreateGSEParamList = "NewGSEParamList()"; // local variable nodeParams must be defined
        // ####################################################################
        // User book file name
        public const string User_Book_File_Name_SRB = "user_book.srb";
        public const string User_Book_File_Name_XML = "user_book.xml";

    }
}
