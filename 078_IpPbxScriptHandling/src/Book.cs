/*
 * Holds the single shared editing session for graphical scripts, the sound files, numbers and user
 * book that belong to one user and tenant, and serves as the validation context for script
 * parameters. Callers set LibManager and the ids first, then Init fills the sound files, loads
 * every stored script and loads the user book, in that order. Script loading keeps three
 * structures in step: the script dictionary, the action list for action scripts and the rule
 * declarations for rule scripts, which are then pushed into the user book. Block edits work on
 * clones held until EndEditBlock writes them back into the current script.
 */
namespace IpPbxScriptHandling
{
    using IpPbx.Script.Model;
    using IpPbx.Script.Model.Components;
    using IpPbx.Script.Model.Components.GseBlocks;
    using IpPbx.Script.Model.Components.Parameters;
    using IpPbx.Script.Model.General;
    using IpPbx.Script.Model.Validation;
    using SWConfigDataClientLib;
    using SWConfigDataClientLib.Proxies;
    using SWConfigDataClientLib.Proxies.Files;
    using SWConfigDataClientLib.Proxies.PhoneClient;
    using SWConfigDataClientLib.Proxies.Users;
    using SWConfigDataClientLib.WSPhoneClientFacade;
    using SWConfigDataSharedLib.Tracing;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Runtime.InteropServices;

    public partial class Book : IValidationContext
    {
        /// <summary>
        /// One trace switch per source name; GetClassTrace reads their levels when it creates a
        /// class trace for that source.
        /// </summary>
        private static STraceInfo _gseTrace = new STraceInfo(new TraceSwitch("GSE", "GSE"), typeof(Book), true, 0);
        private static STraceInfo _exprTrace = new STraceInfo(new TraceSwitch("EXPR", "EXPR"), typeof(Book), true, 0);
        private static STraceInfo _crmTrace = new STraceInfo(new TraceSwitch("CRM", "CRM"), typeof(Book), true, 0);
        /// <summary>
        /// Built during type initialization; since the constructor is private, Current is the only
        /// way to reach a Book.
        /// </summary>
        private static Book _current = new Book();

        /// <summary>
        /// Static, so cached class traces are shared by every Book and survive Clear.
        /// </summary>
        private static Dictionary<string, IClassTrace> _classTraceMap = new Dictionary<string, IClassTrace>();

        /// <summary>
        /// Starts as null, not empty; GetCurrentGseScript passes this to Dictionary.TryGetValue,
        /// which throws on null, so a name must be set (Clear sets it to empty) before the current
        /// script is looked up.
        /// </summary>
        private string _currentScriptName = null;
        private LibManager _libManager;
        private int _userId;
        private int _tenantId;
        private GseTemplate _gseTemplate;
        private CultureInfo _culture;
        private Dictionary<string, GSERuleDeclaration> _gseRuleDeclarations;
        private UserBook _userBook;
        /// <summary>
        /// Keyed by the internal script name (the value of GseScript.Name), compared with the
        /// default case-sensitive string comparer.
        /// </summary>
        private Dictionary<string, GseScript> _gseScriptList = new Dictionary<string, GseScript>();
        private List<SoundFile> _soundFiles = new List<SoundFile>();
        private List<SoundFile> _holdMucicFiles = new List<SoundFile>();
        private List<SoundFile> _alertSoundFilesFiles = new List<SoundFile>();
        /// <summary>
        /// Keyed by text of the form "internal number (owner)", filled by FillOwnNumbers.
        /// </summary>
        private Dictionary<string, Number> _ownNumbers = new Dictionary<string, Number>();

        /// <summary>
        /// Null means no cached answer; IsGseAllowed returns the stored value when one is present,
        /// and Clear resets it to null.
        /// </summary>
        private bool? _isGseAllowed = null;

        /// <summary>
        /// Maps a block id to the clone being edited; entries are dropped by EndEditBlock or when
        /// the current script name changes.
        /// </summary>
        private Dictionary<int, Block> _blockEditMap = new Dictionary<int, Block>();
        private Actions _actionList = new Actions();

        /// <summary>
        /// Starts with an empty user book, the default template, the UI culture of the thread that
        /// initializes the type, the default action types and an empty rule table.
        /// </summary>
        private Book()
        {
            this._userBook = new UserBook(0);
            this._gseTemplate = GseTemplate.CreateDefaults();
            this.Culture = CultureInfo.CurrentUICulture;
            this.ActionList = Defaults.ActionTypeDefaults.CreateDefaults();
            this.GseRuleDeclarations = new Dictionary<string, GSERuleDeclaration>();
        }

        /// <summary>
        /// Fetches both ids from the phone client facade, so it needs a LibManager; the tenant is
        /// looked up for the user id just fetched.
        /// </summary>
        private void setIds()
        {
            // Runs only while either id is still zero; once both are set, for example by
            // SetUserId, they are kept and nothing is fetched.
            if (this._userId == 0 || this._tenantId == 0)
            {
                int num = this._libManager.GetPhoneClientFacade().GetCurrentUserID();
                this._userId = num;
                LibManager manager = this._libManager;
                this._tenantId = manager.GetPhoneClientFacade().GetTenantInfo(num).TenantId;
            }
        }

        /// <summary>
        /// Frees the lib manager and resets all per-user state, including sound files, own numbers
        /// and the action list.
        /// </summary>
        public void Clear()
        {
            if (this._libManager != null)
            {
                this._libManager.Free();
            }
            this._libManager = null;
            // Goes through the setter, so the block edit map is cleared as well whenever the old
            // name was not already empty.
            this.CurrentScriptName = string.Empty;
            this._userBook = new UserBook(0);
            this._gseScriptList.Clear();
            this.GseRuleDeclarations.Clear();
            this._userId = 0;
            this._tenantId = 0;
            this._isGseAllowed = null;
            this._soundFiles.Clear();
            this._ownNumbers.Clear();
            // Assigned through the setter; the next read of ActionList syncs this fresh list with
            // the new empty user book.
            this.ActionList = Defaults.ActionTypeDefaults.CreateDefaults();
        }

        public LibManager LibManager
        {
            get
            {
                return this._libManager;
            }
            set
            {
                this._libManager = value;
            }
        }

        public int UserId
        {
            get
            {
                return this._userId;
            }
            set
            {
                this._userId = value;
            }
        }

        public int TenantId
        {
            get
            {
                return this._tenantId;
            }
            set
            {
                this._tenantId = value;
            }
        }

        /// <summary>
        /// Returns false without touching the ids when there is no LibManager, when the user is
        /// unknown or when the lookup throws; on success the tenant id is taken from the user's own
        /// info.
        /// </summary>
        public bool SetUserId(int userId)
        {
            try
            {
                LibManager manager = this._libManager;
                if (manager == null)
                {
                    object[] args = new object[0];
                    _gseTrace.TraceError("SetUserId", "LibManager not initialized", args);
                    return false;
                }
                // Only the id pair changes here; the cached GSE permission and loaded lists are
                // left as they are.
                IpPbx.Cloud.Configuration.Model.Info.UserInfo info = manager.GetUserEnum().GetUserInfoByUserId(userId);
                if (info == null)
                {
                    object[] notFoundArgs = new object[0];
                    _gseTrace.TraceError("SetUserId", "User not found", notFoundArgs);
                    return false;
                }
                this._userId = userId;
                this._tenantId = info.TenantId;
                return true;
            }
            catch (Exception exception)
            {
                object[] errorArgs = new object[] { exception.Message };
                _gseTrace.TraceError("SetUserId", "Failed with: {0}", errorArgs);
                return false;
            }
        }

        /// <summary>
        /// Returns true either for a system administrator who also holds a first- or second-level
        /// support role, or when the "EnableGraphicalScriptEditor" profile entry holds a positive
        /// integer; otherwise false.
        /// </summary>
        public bool IsGseAllowed()
        {
            if (this._libManager == null)
            {
                object[] args = new object[0];
                _gseTrace.TraceError("SetUserId", "LibManager not initialized", args);
                return false;
            }
            // A stored answer short-circuits every facade call below.
            if (this._isGseAllowed.HasValue)
            {
                return this._isGseAllowed.Value;
            }
            this.setIds();
            // Both roles are needed: a system administrator without either support role falls
            // through to the profile check.
            if (this._libManager.GetPhoneClientFacade().HasRole(BuildInRoles.SystemAdministrator))
            {
                if (this._libManager.GetPhoneClientFacade().HasRole(BuildInRoles.FirstLevelSupport))
                {
                    return true;
                }
                if (this._libManager.GetPhoneClientFacade().HasRole(BuildInRoles.SecondLevelSupport))
                {
                    return true;
                }
            }
            // Requests one key; the result counts only when exactly one entry comes back and its
            // integer value is present and above zero, so a value of 0 or a missing entry gives
            // false.
            SStringList list = new SStringList();
            list.Add("EnableGraphicalScriptEditor");
            SProfileEntryList entries = this._libManager.GetPhoneClientFacade().GetKeyValuePairs(0, list);
            if (entries.Count == 1)
            {
                int? value = entries[0].ValueInt;
                if (value.HasValue && value.Value > 0)
                {
                    return true;
                }
            }
            return false;
        }

        public GseTemplate GseTemplate
        {
            get
            {
                return this._gseTemplate;
            }
            set
            {
                this._gseTemplate = value;
            }
        }

        /// <summary>
        /// Returns one cached trace per source and class pair, creating it on first request with
        /// the level of the matching static switch; later changes to the switch level do not reach
        /// an already cached trace.
        /// </summary>
        public virtual IClassTrace GetClassTrace(string source, Type classType)
        {
            IClassTrace trace = null;
            if (classType == null)
            {
                classType = this.GetType();
            }
            // For example source "GSE" with classType Book gives the key "GSE_Book"; a null
            // classType is replaced by the runtime type of this Book.
            string key = string.Format("{0}_{1}", source, classType.Name);
            if (!_classTraceMap.TryGetValue(key, out trace))
            {
                // On a cache miss a null source throws here, since Equals is called on it.
                if (source.Equals("EXPR"))
                {
                    trace = new ClassTraceImpl(source, classType, _exprTrace.TraceSwitch.Level);
                }
                else if (source.Equals("GSE"))
                {
                    trace = new ClassTraceImpl(source, classType, _gseTrace.TraceSwitch.Level);
                }
                else if (source.Equals("CRM"))
                {
                    trace = new ClassTraceImpl(source, classType, _crmTrace.TraceSwitch.Level);
                }
                else
                {
                    // Sources other than "EXPR", "GSE" and "CRM" get a fixed Warning level.
                    trace = new ClassTraceImpl(source, classType, TraceLevel.Warning);
                }
                _classTraceMap[key] = trace;
            }
            return trace;
        }

        public virtual CultureInfo Culture
        {
            get
            {
                return this._culture;
            }
            set
            {
                this._culture = value;
            }
        }

        public virtual FunctionDeclarations Functions
        {
            get
            {
                return this._gseTemplate.Functions;
            }
        }

        /// <summary>
        /// Returns the file list entry names, not the displayName field; GetSoundFile accepts
        /// either name, so these values can be fed back to it.
        /// </summary>
        public virtual List<string> SoundFileDisplayNames
        {
            get
            {
                List<string> list = new List<string>();
                foreach (SoundFile file in this._soundFiles)
                {
                    list.Add(file.fileListEntry.Name);
                }
                return list;
            }
        }

        public virtual List<string> HoldMusicFileDisplayNames
        {
            get
            {
                List<string> list = new List<string>();
                foreach (SoundFile file in this._holdMucicFiles)
                {
                    list.Add(file.fileListEntry.Name);
                }
                return list;
            }
        }

        public virtual bool VariablesAllowed
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Builds a new list on each read: the current script's variables first, then the system
        /// constants, so callers may change the list freely.
        /// </summary>
        public virtual List<ScriptVariableDeclaration> Variables
        {
            get
            {
                List<ScriptVariableDeclaration> collection = new List<ScriptVariableDeclaration>();
                GseScript currentGseScript = this.GetCurrentGseScript();
                if (currentGseScript != null)
                {
                    collection.AddRange(currentGseScript.ScriptVariables);
                }
                collection.AddRange(Defaults.SystemConstantDefaults.List);
                return collection;
            }
        }

        /// <summary>
        /// Each read first syncs the action list with the user book, so every use of ActionList in
        /// this class pays for that sync.
        /// </summary>
        public virtual Actions ActionList
        {
            get
            {
                this._actionList.SyncActionInvocationList(this._userBook);
                return this._actionList;
            }
            set
            {
                this._actionList = value;
            }
        }

        public virtual Dictionary<string, GSERuleDeclaration> GseRuleDeclarations
        {
            get
            {
                return this._gseRuleDeclarations;
            }
            set
            {
                this._gseRuleDeclarations = value;
            }
        }

        public UserBook UserBook
        {
            get
            {
                return this._userBook;
            }
            set
            {
                this._userBook = value;
            }
        }

        public static Book Current
        {
            get
            {
                return _current;
            }
        }

        /// <summary>
        /// Changing the name to one that differs other than in letter case discards all pending
        /// block edits; a change only in case keeps them.
        /// </summary>
        public string CurrentScriptName
        {
            get
            {
                return this._currentScriptName;
            }
            set
            {
                if (string.Compare(this._currentScriptName, value, StringComparison.OrdinalIgnoreCase) != 0)
                {
                    this._blockEditMap.Clear();
                }
                this._currentScriptName = value;
            }
        }

        /// <summary>
        /// Returns the pending clone when the block is already being edited, so repeated calls
        /// share one copy; otherwise clones the block from the current script, stores it and
        /// returns it, or returns null for an unknown block id.
        /// </summary>
        public Block BeginEditBlock(int blockId)
        {
            Block editBlock = null;
            if (this._blockEditMap.TryGetValue(blockId, out editBlock) && editBlock != null)
            {
                return editBlock;
            }
            // Needs a current script; GetCurrentGseScript returns null when none is loaded under
            // the current name, and the GetBlock call on that null throws.
            Block block = this.GetCurrentGseScript().GetBlock(blockId);
            if (block == null)
            {
                return null;
            }
            // Storing a clone keeps the script's own block untouched until EndEditBlock applies
            // the changes.
            this._blockEditMap[blockId] = block.Clone();
            if (this._blockEditMap.TryGetValue(blockId, out editBlock))
            {
                return editBlock;
            }
            return null;
        }

        public Block GetEditBlock(int blockId)
        {
            Block block = null;
            if (this._blockEditMap.TryGetValue(blockId, out block))
            {
                return block;
            }
            return null;
        }

        /// <summary>
        /// Always drops the pending clone; it is written into the current script only when
        /// applyChanges is true, and is returned either way, or null when no edit was open.
        /// </summary>
        public Block EndEditBlock(int blockId, [MarshalAs(UnmanagedType.U1)] bool applyChanges)
        {
            Block block = null;
            if (this._blockEditMap.TryGetValue(blockId, out block))
            {
                this._blockEditMap.Remove(blockId);
                if (applyChanges)
                {
                    this.GetCurrentGseScript().PutBlock(block);
                }
                return block;
            }
            return null;
        }

        /// <summary>
        /// Loads only when the list is empty or reload is set, and uses the stored user and tenant
        /// ids as they are without fetching them.
        /// </summary>
        public void FillSoundFiles([MarshalAs(UnmanagedType.U1)] bool reload)
        {
            if ((this._soundFiles.Count == 0) || reload)
            {
                this._soundFiles = SoundFile.LoadSoundFiles(this._libManager, this._tenantId, this._userId, new PreDefinedFileCategory[] { PreDefinedFileCategory.SoundFile });
            }
        }

        public FileInfo GetLocalSoundFile(string displayName, [MarshalAs(UnmanagedType.U1)] bool reload)
        {
            if (reload)
            {
                this.FillSoundFiles(true);
            }
            return this.GetLocalSoundFile(displayName);
        }

        /// <summary>
        /// Resolves the name across all three sound lists, since paramType is Unknown, and returns
        /// null when nothing matches.
        /// </summary>
        public FileInfo GetLocalSoundFile(string displayName)
        {
            SoundFile fileInformation = this.GetSoundFile(displayName, EParamType.Unknown);
            if (fileInformation == null)
            {
                return null;
            }
            // The files facade yields a local path for the file entry, which is wrapped into a
            // FileInfo.
            return new FileInfo(this._libManager.GetFilesFacade().GetIpPbxFile(fileInformation.fileListEntry));
        }

        public SoundFile GetSoundFile(string displayName, EParamType paramType, [MarshalAs(UnmanagedType.U1)] bool reload)
        {
            if (reload)
            {
                this.FillSoundFiles(true);
            }
            return this.GetSoundFile(displayName, paramType);
        }

        /// <summary>
        /// Matches either the display name or the file entry name with a case-sensitive comparison,
        /// and the first match wins; the lists searched depend on paramType.
        /// </summary>
        public SoundFile GetSoundFile(string displayName, EParamType paramType)
        {
            SoundFile file = null;
            switch (paramType)
            {
                // These three types search plain sound files first, then alert sounds;
                // SoundEntryOrMoH skips both, and any other type matches nothing at all.
                case EParamType.Unknown:
                case EParamType.SoundEntryOrDigits:
                case EParamType.SoundEntry:
                    foreach (SoundFile soundFile in this._soundFiles)
                    {
                        if (soundFile.displayName.Equals(displayName) || soundFile.fileListEntry.Name.Equals(displayName))
                        {
                            file = soundFile;
                            break;
                        }
                    }
                    if (file == null)
                    {
                        foreach (SoundFile alertFile in this._alertSoundFilesFiles)
                        {
                            if (alertFile.displayName.Equals(displayName) || alertFile.fileListEntry.Name.Equals(displayName))
                            {
                                file = alertFile;
                                break;
                            }
                        }
                    }
                    break;
            }
            // Hold music is searched only for Unknown and SoundEntryOrMoH; for example SoundEntry
            // never returns a hold-music file.
            if (((paramType == EParamType.Unknown) || (paramType == EParamType.SoundEntryOrMoH)) && (file == null))
            {
                foreach (SoundFile holdMusicFile in this._holdMucicFiles)
                {
                    if (holdMusicFile.displayName.Equals(displayName) || holdMusicFile.fileListEntry.Name.Equals(displayName))
                    {
                        file = holdMusicFile;
                        break;
                    }
                }
            }
            return file;
        }

        /// <summary>
        /// Refills only when empty or on reload, always clearing first so removed numbers do not
        /// linger.
        /// </summary>
        private void FillOwnNumbers([MarshalAs(UnmanagedType.U1)] bool reload)
        {
            if ((this._ownNumbers.Count == 0) || reload)
            {
                this._ownNumbers.Clear();
                int currentUserId = this._userId;
                foreach (Number number in this._libManager.GetPhoneClientFacade().GetNumbers(currentUserId))
                {
                    if (number.Type != NumberType.System)
                    {
                        // For example internal number 200 owned by "Reception" gets the key "200
                        // (Reception)"; two numbers with the same key leave only the later one.
                        string key = string.Format("{0} ({1})", number.InternalNumber, number.Owner);
                        this._ownNumbers[key] = number;
                    }
                }
            }
        }

        /// <summary>
        /// A non-zero bSkipFalse skips the update and returns 0; otherwise the value is set with
        /// this Book as validation context and the result is reported against the parameter found
        /// by name.
        /// </summary>
        public unsafe int SetValueAndHandleResult(void* pWnd, int bSkipFalse, Params @params, string parameterName, DateTime value)
        {
            if (bSkipFalse == 0)
            {
                Param param;
                ValidationResult result = @params.SetParamValue(this, parameterName, value);
                param = @params.FindParam(parameterName);
                return this.HandleResult(result, (CWnd*) pWnd, param);
            }
            return 0;
        }

        public unsafe int SetValueAndHandleResult(void* pPropertyPage, int bSkipFalse, Block block, string parameterName, DateTime value)
        {
            if (bSkipFalse == 0)
            {
                Param param;
                ValidationResult result = block.Params.SetParamValue(this, parameterName, value);
                param = block.Params.FindParam(parameterName);
                return this.HandleResult(result, (CPropertyPage*) pPropertyPage, param);
            }
            return 0;
        }

        /// <summary>
        /// Maps 1 to "True" and every other value, such as 0 or 2, to "False", and hands that text
        /// to the string overload.
        /// </summary>
        public unsafe int SetValueAndHandleResult(void* pPropertyPage, int bSkipFalse, Block block, string parameterName, int value)
        {
            bool flag = value == 1;
            return this.SetValueAndHandleResult(pPropertyPage, bSkipFalse, block, parameterName, flag.ToString());
        }

        /// <summary>
        /// Binds the parameter to the dialog item first; the value is read only when that binding
        /// succeeds, so on failure the ref value is left unchanged.
        /// </summary>
        public bool InitParameterValue(Params @params, string parameterName, int dlgItemId, ref int value)
        {
            bool flag = @params.SetParamDlgItemId(parameterName, dlgItemId);
            if (flag)
            {
                flag = @params.GetParamValue(parameterName, ref value);
            }
            return flag;
        }

        public bool InitParameterValue(Block block, string parameterName, int dlgItemId, ref int value)
        {
            bool flag;
            Params blockParams = block.Params;
            flag = blockParams.SetParamDlgItemId(parameterName, dlgItemId);
            if (flag)
            {
                flag = blockParams.GetParamValue(parameterName, ref value);
            }
            return flag;
        }

        public bool InitParameterValue(Params @params, string parameterName, int dlgItemId, ref bool value)
        {
            bool flag = @params.SetParamDlgItemId(parameterName, dlgItemId);
            if (flag)
            {
                flag = @params.GetParamValue(parameterName, ref value);
            }
            return flag;
        }

        public bool InitParameterValue(Block block, string parameterName, int dlgItemId, ref bool value)
        {
            bool flag;
            Params blockParams = block.Params;
            flag = blockParams.SetParamDlgItemId(parameterName, dlgItemId);
            if (flag)
            {
                flag = blockParams.GetParamValue(parameterName, ref value);
            }
            return flag;
        }

        public bool InitParameterValue(Params @params, string parameterName, int dlgItemId, ref string value)
        {
            bool flag = @params.SetParamDlgItemId(parameterName, dlgItemId);
            if (flag)
            {
                flag = @params.GetParamValue(parameterName, ref value);
            }
            return flag;
        }

        public bool InitParameterValue(Block block, string parameterName, int dlgItemId, ref string value)
        {
            bool flag;
            Params blockParams = block.Params;
            flag = blockParams.SetParamDlgItemId(parameterName, dlgItemId);
            if (flag)
            {
                flag = blockParams.GetParamValue(parameterName, ref value);
            }
            return flag;
        }

        /// <summary>
        /// Returns true whatever the three steps report.
        /// </summary>
        public bool Init()
        {
            this.FillSoundFiles(false);
            // Scripts load before the user book because LoadUserBook pushes the rule declarations
            // gathered here into the book it loads.
            this.LoadGseScripts("%", false);
            this.LoadUserBook();
            return true;
        }

        public bool LoadAllGseScripts()
        {
            return this.LoadGseScripts("%", false);
        }

        public bool LoadGseScript(string szName)
        {
            return this.LoadGseScripts(szName, false);
        }

        /// <summary>
        /// Discards in-memory changes by reloading the current script from storage; if no stored
        /// file exists, the script was never saved and is dropped from memory instead, without
        /// deleting its source file.
        /// </summary>
        public bool CancelEditOnCurrentGseScript()
        {
            bool scriptReplaced = false;
            // A successful reload overwrites the in-memory script and its action or rule entry
            // under the same keys.
            if (!this.LoadGseScripts(this._currentScriptName, false))
            {
                this._userBook.UpdateGseRules(this.GseRuleDeclarations.Values);
                return this.RemoveScript(this._currentScriptName, ref scriptReplaced, false);
            }
            this._userBook.UpdateGseRules(this.GseRuleDeclarations.Values);
            return true;
        }

        public GseScript GetGseScript(string szName)
        {
            GseScript script = null;
            if (this._gseScriptList.TryGetValue(szName, out script))
            {
                return script;
            }
            return null;
        }

        public GseScript GetCurrentGseScript()
        {
            GseScript script = null;
            if (this._gseScriptList.TryGetValue(this._currentScriptName, out script))
            {
                return script;
            }
            return null;
        }

        /// <summary>
        /// Accepts the script only when its name equals the current name exactly; the action is
        /// registered with tenant-private scope, so a non-draft action becomes an IpPbx action.
        /// </summary>
        public bool ReplaceCurrentScript(GseScript script)
        {
            GSERuleDeclaration declaration;
            if (script.Name.Equals(this._currentScriptName))
            {
                this._gseScriptList[script.Name] = script;
                if (script.SchemeType == ESchemeType.Action)
                {
                    this.ActionList.AddOrReplace(this.GetActionInvocation(script, FileScope.TenantPrivate));
                }
                if (script.SchemeType == ESchemeType.Rule)
                {
                    declaration = new GSERuleDeclaration(script);
                    this.GseRuleDeclarations[declaration.InternalName] = declaration;
                    this._userBook.UpdateGseRules(this.GseRuleDeclarations.Values);
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Registers the script like ReplaceCurrentScript, but for any name.
        /// </summary>
        public void AddGseScript(GseScript script)
        {
            // Dictionary.Add throws ArgumentException when a script with this name is already
            // loaded.
            this._gseScriptList.Add(script.Name, script);
            if (script.SchemeType == ESchemeType.Action)
            {
                this.ActionList.AddOrReplace(this.GetActionInvocation(script, FileScope.TenantPrivate));
            }
            if (script.SchemeType == ESchemeType.Rule)
            {
                GSERuleDeclaration declaration = new GSERuleDeclaration(script);
                this.GseRuleDeclarations[declaration.InternalName] = declaration;
                this._userBook.UpdateGseRules(this.GseRuleDeclarations.Values);
            }
        }

        /// <summary>
        /// Returns false when the derived internal name or the display name is already taken, or
        /// when the script is not loaded under its current name; on success it moves the script to
        /// the new key, makes it current and saves it.
        /// </summary>
        public bool RenameScript(GseScript script, string newDisplayName)
        {
            // The new key depends on both the scheme type and the new display name.
            string internalName = GseScript.MakeInternalName(script.SchemeType, newDisplayName);
            if (this._gseScriptList.ContainsKey(internalName))
            {
                object[] nameArgs = new object[] { internalName };
                _gseTrace.Trace("RenameCurrentScript", "New name '{0} 'is already in use.", nameArgs);
                return false;
            }
            // The lookup is made with the display name that the trace message reports.
            if (this.GetGseScriptByDisplayName(newDisplayName) != null)
            {
                object[] displayNameArgs = new object[] { newDisplayName };
                _gseTrace.Trace("RenameCurrentScript", "New display name '{0} 'is already in use.", displayNameArgs);
                return false;
            }
            string key = script.Name;
            GseScript existing = null;
            if (!this._gseScriptList.TryGetValue(key, out existing) || existing == null)
            {
                object[] scriptArgs = new object[] { script.Name };
                _gseTrace.Trace("RenameCurrentScript", "The script {0} is not in current repository.", scriptArgs);
                return false;
            }
            bool scriptReplaced = false;
            // Deletes the stored files under the old name, keeping the source file, and
            // unregisters the action or rule; its result is ignored.
            this.RemoveScript(script.Name, ref scriptReplaced, false);
            // RemoveScript may have reloaded a copy from another scope under the old name, so the
            // entry is removed again here.
            this._gseScriptList.Remove(script.Name);
            // The user book's rule content follows the rename so it still refers to the script.
            RuleContent ruleContentByName = this._userBook.GetRuleContentByName(script.Name);
            if (ruleContentByName != null)
            {
                ruleContentByName.Name = internalName;
            }
            script.Name = internalName;
            script.DisplayName = newDisplayName;
            // Setting a new name through the setter also discards any pending block edits.
            this.CurrentScriptName = internalName;
            this._gseScriptList.Add(internalName, script);
            this.SaveGseScript(internalName);
            return true;
        }

        /// <summary>
        /// Renames the current script to the internal name RenameScript derives from
        /// newDisplayName.
        /// </summary>
        public bool RenameCurrentScript(string newName, string newDisplayName)
        {
            // newName is only checked against loaded names here; it is not the key the script ends
            // up under.
            if (this._gseScriptList.ContainsKey(newName))
            {
                object[] nameArgs = new object[] { newName };
                _gseTrace.Trace("RenameCurrentScript", "New name '{0} 'is already in use.", nameArgs);
                return false;
            }
            GseScript script = null;
            if (!this._gseScriptList.TryGetValue(this._currentScriptName, out script))
            {
                script = null;
            }
            if (script == null)
            {
                _gseTrace.Trace("RenameCurrentScript", (object) "No current script");
                return false;
            }
            if (this.RenameScript(script, newDisplayName))
            {
                this.CurrentScriptName = script.Name;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Rejects empty names with an exception and returns false when the name or display name is
        /// already used.
        /// </summary>
        public bool CreateGseScript(string szName, string szDispalyName, ESchemeType eType)
        {
            if (string.IsNullOrEmpty(szName))
            {
                throw new ArgumentException("Parameter szName is empty or null");
            }
            if (string.IsNullOrEmpty(szDispalyName))
            {
                throw new ArgumentException("Parameter szName is empty or null");
            }
            if (this._gseScriptList.ContainsKey(szName))
            {
                return false;
            }
            if (this.GetGseScriptByDisplayName(szDispalyName) != null)
            {
                return false;
            }
            // The new script is only put into the dictionary; it is neither saved nor entered in
            // the action list or rule declarations here.
            GseScript script = new GseScript(szName, eType) {
                Name = szName,
                DisplayName = szDispalyName
            };
            this._gseScriptList.Add(szName, script);
            return true;
        }

        /// <summary>
        /// Deletes the script's stored files in tenant-private scope, unregisters it, and reloads
        /// the same name so that a copy from another scope can take its place; the ref flag reports
        /// whether such a copy was loaded.
        /// </summary>
        public bool RemoveScript(string szName, ref bool rbScriptReplacedFromAboveFileScope, [MarshalAs(UnmanagedType.U1)] bool bDeleteRSEFile)
        {
            GseScript script = null;
            rbScriptReplacedFromAboveFileScope = false;
            if (!this._gseScriptList.TryGetValue(szName, out script) || script == null)
            {
                return false;
            }
            this.setIds();
            // Three filters: the script XML file, every Lua file whose name starts with the script
            // name plus ".lua", and the source file with extension "ase" for actions or "rse" for
            // rules.
            string filter = string.Format("{0}.script.xml", script.Name);
            string luaFilter = string.Format("{0}.lua%", script.Name);
            string extension = ((script.SchemeType == ESchemeType.Action) ? "ase" : "rse");
            string sourceFilter = string.Format("{0}.{1}", script.Name, extension);
            try
            {
                FilesFacade filesFacade = this._libManager.GetFilesFacade();
                int userID = this._userId;
                int tenantID = this._tenantId;
                // The XML file is deleted only when exactly one match is found.
                FileListPrimaryCollection fileList = filesFacade.GetFileList(tenantID, filter, FileScope.TenantPrivate, PreDefinedFileCategory.ScriptFile, userID, true);
                if (fileList.Count == 1)
                {
                    filesFacade.DeleteIpPbxFile(fileList[0].FileID);
                }
                userID = this._userId;
                tenantID = this._tenantId;
                fileList = filesFacade.GetFileList(tenantID, luaFilter, FileScope.TenantPrivate, PreDefinedFileCategory.ScriptFile, userID, true);
                foreach (FileListEntry entry in fileList)
                {
                    filesFacade.DeleteIpPbxFile(entry.FileID);
                }
                userID = this._userId;
                tenantID = this._tenantId;
                fileList = filesFacade.GetFileList(tenantID, sourceFilter, FileScope.TenantPrivate, PreDefinedFileCategory.ScriptFile, userID, true);
                // The source file is kept unless bDeleteRSEFile is set, and is deleted only on a
                // single match.
                if ((fileList.Count == 1) && bDeleteRSEFile)
                {
                    filesFacade.DeleteIpPbxFile(fileList[0].FileID);
                }
                if (script.SchemeType == ESchemeType.Action)
                {
                    this.ActionList.Remove(script.Name);
                }
                if (script.SchemeType == ESchemeType.Rule)
                {
                    this.GseRuleDeclarations.Remove(script.Name);
                }
                this._gseScriptList.Remove(script.Name);
                if (this._userBook != null)
                {
                    this._userBook.UpdateGseRules(this.GseRuleDeclarations.Values);
                }
                // The current name is cleared when it matches the removed script and kept when it
                // differs, so another script being edited stays current.
                if (string.Compare(this._currentScriptName, script.Name) == 0)
                {
                    this._currentScriptName = string.Empty;
                }
                string scriptName = script.Name;
                // Clears the field directly, bypassing the setter, so pending block edits stay in
                // the map.
                rbScriptReplacedFromAboveFileScope = this.LoadGseScripts(scriptName, false);
                return true;
            }
            catch (Exception exception)
            {
                _gseTrace.TraceException(exception, true);
                return false;
            }
        }

        /// <summary>
        /// Tries the base name first, then appends a counter: when "Menu" is taken it tries "Menu
        /// 1", then "Menu 2", until the internal name is free; it always returns true.
        /// </summary>
        public bool GetNewScriptName(string szBaseName, ESchemeType type, ref string rszName, ref string rszDispalyName)
        {
            rszDispalyName = szBaseName;
            int num = 0;
            string internalName;
            do
            {
                if (num > 0)
                {
                    rszDispalyName = string.Format("{0} {1}", szBaseName, num);
                }
                num++;
                // For action scripts the name must also be absent from the action list, so a name
                // used only by an action without a loaded script is skipped too.
                internalName = GseScript.MakeInternalName(type, rszDispalyName);
                rszName = internalName;
            }
            while (this._gseScriptList.ContainsKey(internalName) || ((type == ESchemeType.Action) && this.ActionList.Contains(rszName)));
            return true;
        }

        /// <summary>
        /// Depth-first search that returns true when szSequenceName can be reached from the given
        /// wizard action through nested action sequences; non-wizard actions end the search with
        /// false.
        /// </summary>
        public bool CheckForSeqOfActionsRecursion(string szSequenceName, ActionInvocation action)
        {
            bool found = false;
            if (!action.IsWizardAction())
            {
                return false;
            }
            // The action's name is the key of its sequence in the user book; an unknown sequence
            // or one without invocations gives false.
            WizardActionSequence sequenceByName = this._userBook.GetWizardActionSequenceByName(action.Name);
            if (sequenceByName != null)
            {
                if ((sequenceByName.ActionInvocations != null) && (sequenceByName.ActionInvocations.Count != 0))
                {
                    foreach (ActionInvocation invocation in sequenceByName.ActionInvocations)
                    {
                        string name = invocation.Name;
                        if (name == szSequenceName)
                        {
                            return true;
                        }
                        // Reads the field directly, so no user book sync runs during recursion;
                        // invocations without a matching action are skipped.
                        ActionInvocation nextAction = this._actionList.FindActionByName(name);
                        if (nextAction != null)
                        {
                            found = this.CheckForSeqOfActionsRecursion(szSequenceName, nextAction);
                            if (found)
                            {
                                break;
                            }
                        }
                    }
                    return found;
                }
            }
            return false;
        }

        /// <summary>
        /// Removes the sequence from the user book after clearing every wizard rule that points at
        /// it and removing calls to it from all other sequences; a null argument does nothing.
        /// </summary>
        public void DeleteWizardActionSequence(WizardActionSequence deleteSequence)
        {
            if (deleteSequence != null)
            {
                foreach (RuleDeclaration declaration in this._userBook.RuleDeclarations)
                {
                    if (declaration.IsWizardRule())
                    {
                        WizardRuleDeclaration wizardRule = declaration as WizardRuleDeclaration;
                        if (((wizardRule != null) && !string.IsNullOrEmpty(wizardRule.WizardActionSequence)) && (wizardRule.WizardActionSequence == deleteSequence.InternalName))
                        {
                            wizardRule.WizardActionSequence = "";
                        }
                    }
                }
                foreach (WizardActionSequence sequence in this._userBook.WizardActionSequences)
                {
                    if (sequence.InternalName != deleteSequence.InternalName)
                    {
                        // The index advances only when nothing was removed, so consecutive
                        // matching invocations are all removed.
                        for (int i = 0; i < sequence.ActionInvocations.Count; )
                        {
                            ActionInvocation item = sequence.ActionInvocations[i];
                            if (item.Name == deleteSequence.InternalName)
                            {
                                sequence.ActionInvocations.Remove(item);
                            }
                            else
                            {
                                i++;
                            }
                        }
                    }
                }
                this._userBook.WizardActionSequences.Remove(deleteSequence);
            }
        }

        /// <summary>
        /// Moves the action invocation, the sequence itself and every wizard rule reference from
        /// the old name to the new one; it returns true even when none of them is found.
        /// </summary>
        public bool RenameWizardActionSequence(string szOldName, string szNewName, string szNewDispName)
        {
            ActionInvocation invocation = this.ActionList.FindActionByName(szOldName);
            if (invocation != null)
            {
                invocation.Name = szNewName;
                invocation.Disp = szNewDispName;
            }
            WizardActionSequence sequenceByName = this._userBook.GetWizardActionSequenceByName(szOldName);
            if (sequenceByName != null)
            {
                sequenceByName.InternalName = szNewName;
                sequenceByName.DisplayName = szNewDispName;
            }
            foreach (RuleDeclaration declaration in this._userBook.RuleDeclarations)
            {
                if (declaration.IsWizardRule())
                {
                    WizardRuleDeclaration wizardRule = declaration as WizardRuleDeclaration;
                    if (((wizardRule != null) && !string.IsNullOrEmpty(wizardRule.WizardActionSequence)) && (wizardRule.WizardActionSequence == szOldName))
                    {
                        wizardRule.WizardActionSequence = szNewName;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Loads "user_book.xml" from any scope; without it, migrates a legacy "user_book.srb" if
        /// one exists, or else starts and saves an empty book.
        /// </summary>
        public bool LoadUserBook()
        {
            UserBook book = null;
            string str = null;
            this.setIds();
            string filter = "user_book.xml";
            int userID = this._userId;
            int tenantID = this._tenantId;
            // Only the first match is used when several are found.
            FileListPrimaryCollection fileList = this._libManager.GetFilesFacade().GetFileList(tenantID, filter, FileScope.None, PreDefinedFileCategory.ScriptFile, userID, false);
            if (fileList.Count == 0)
            {
                string oldFilter = "user_book.srb";
                userID = this._userId;
                tenantID = this._tenantId;
                if (this._libManager.GetFilesFacade().GetFileList(tenantID, oldFilter, FileScope.None, PreDefinedFileCategory.ScriptFile, userID, false).Count > 0)
                {
                    return this.MigrateUserBook();
                }
                // With neither file present the new empty book is saved, so later loads find the
                // XML file.
                this._userBook = new UserBook(0);
                this.SaveUserBook();
                return true;
            }
            FileListEntry entry = fileList[0];
            try
            {
                str = this._libManager.GetFilesFacade().GetIpPbxFile(entry);
                // A null result keeps the previous book; either way the loaded rule declarations
                // are pushed into it.
                book = UserBook.DeserializeFromFile(str);
                if (book != null)
                {
                    this._userBook = book;
                }
                this._userBook.UpdateGseRules(this.GseRuleDeclarations.Values);
                return true;
            }
            catch (Exception exception)
            {
                object[] errorArgs = new object[] { entry.Name };
                _gseTrace.TraceError("LoadUserBook", "Loading user book {0} failed", errorArgs);
                _gseTrace.TraceException(exception, true);
            }
            return false;
        }

        /// <summary>
        /// Loads every "&lt;filter&gt;.script.xml" visible to the user in any scope, registering
        /// each script in the dictionary and as an action or rule; it returns false when no file
        /// matches or as soon as one file fails.
        /// </summary>
        private bool LoadGseScripts(string szNameFilter, [MarshalAs(UnmanagedType.U1)] bool bResetLists)
        {
            GseScript script = null;
            GSERuleDeclaration declaration = null;
            object[] traceArgs = new object[] { szNameFilter, bResetLists };
            _gseTrace.Trace("LoadGseScripts", "(szNamefilter='{0}', beResetLists={1})", traceArgs);
            this.setIds();
            string filter = string.Format("{0}.script.xml", szNameFilter);
            FileListPrimaryCollection list = this._libManager.GetFilesFacade().GetFileList(this._tenantId, filter, FileScope.None, PreDefinedFileCategory.ScriptFile, this._userId, false);
            if (list.Count == 0)
            {
                return false;
            }
            // Only the rule declarations are reset here; scripts and actions are overwritten by
            // key instead.
            if (bResetLists)
            {
                this.GseRuleDeclarations.Clear();
            }
            // One entry is taken per file name, so a script stored in several scopes is loaded
            // once.
            foreach (FileListEntry current in list.ToCollectionWithDistinctNames())
            {
                try
                {
                    LibManager manager = this._libManager;
                    string localFile = manager.GetFilesFacade().GetIpPbxFile(current);
                    script = GseScript.DeserializeFromFile(localFile);
                    // The key is the name inside the file, not the file name, and an existing
                    // entry is replaced.
                    this._gseScriptList[script.Name] = script;
                    if (script.SchemeType == ESchemeType.Action)
                    {
                        // The file's scope decides the action type; for example a global file
                        // gives a standard action.
                        this.ActionList.AddOrReplace(this.GetActionInvocation(script, current.Scope));
                    }
                    if (script.SchemeType == ESchemeType.Rule)
                    {
                        declaration = new GSERuleDeclaration(script);
                        this.GseRuleDeclarations[declaration.InternalName] = declaration;
                        object[] ruleArgs = new object[] { declaration.InternalName };
                        _gseTrace.Trace("LoadGseScripts", "Rule internal name {0}", ruleArgs);
                    }
                    object[] args = new object[] { current.Name, script.Name };
                    _gseTrace.Trace("LoadGseScripts", "Loading script {0} done -> script name {1}", args);
                }
                catch (Exception exception)
                {
                    object[] errorArgs = new object[] { current.Name };
                    _gseTrace.TraceError("LoadGseScripts", "Loading script {0} failed", errorArgs);
                    _gseTrace.TraceException(exception, true);
                    // Scripts loaded before the failure stay registered; the rest of the list is
                    // skipped.
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Converts the legacy "user_book.srb" into the current format by parsing it and saving the
        /// result; it returns true only when parsing succeeds.
        /// </summary>
        private bool MigrateUserBook()
        {
            FileListPrimaryCollection primarys = null;
            string contents = null;
            UserBookParser parser = null;
            string userBookSource = null;
            UserBook parsedBook = null;
            string filter = "user_book.srb";
            int userID = this._userId;
            int tenantID = this._tenantId;
            primarys = this._libManager.GetFilesFacade().GetFileList(tenantID, filter, FileScope.None, PreDefinedFileCategory.ScriptFile, userID, false);
            if (primarys.Count == 0)
            {
                return false;
            }
            FileListEntry entry = primarys[0];
            try
            {
                // The facade yields a local path, whose text is read below.
                contents = this._libManager.GetFilesFacade().GetIpPbxFile(primarys[0]);
                parser = new UserBookParser();
                // The book is reset before parsing, so after a failed parse the empty book is the
                // one saved below.
                this._userBook = new UserBook(0);
                userBookSource = File.ReadAllText(contents);
                parsedBook = new UserBook(0);
                parser.Init(userBookSource, ref parsedBook, ValidationContext.GetCallRoutingManagerValidationContext(this));
                if (parser.ParseFile())
                {
                    this._userBook = parsedBook;
                    this.SaveUserBook();
                    _gseTrace.Trace("MigrateUserBook", (object) "Parsing userbook.srb succeed");
                    return true;
                }
                object[] parseArgs = new object[0];
                _gseTrace.TraceError("MigrateUserBook", "Parsing userbook.srb failed", parseArgs);
                // On a failed parse the empty book is still saved, so later loads find the XML
                // file and skip migration.
                this.SaveUserBook();
                return false;
            }
            catch (Exception exception)
            {
                object[] errorArgs = new object[] { entry.Name };
                _gseTrace.TraceError("MigrateUserBook", "Loading user book {0} failed", errorArgs);
                _gseTrace.TraceException(exception, true);
            }
            return false;
        }

        /// <summary>
        /// Drafts always get the Draft type; otherwise the file scope picks the type, and scopes
        /// not listed keep whatever type the constructor gave.
        /// </summary>
        private ActionInvocation GetActionInvocation(GseScript script, FileScope fileScope)
        {
            ActionInvocation invocation = new ActionInvocation(script);
            if (script.Draft)
            {
                invocation.ActionType = EActionType.Draft;
                return invocation;
            }
            switch (fileScope)
            {
                case FileScope.TenantPrivate:
                    invocation.ActionType = EActionType.IpPbx;
                    return invocation;

                case FileScope.ManagementApplication:
                    invocation.ActionType = EActionType.Application;
                    return invocation;

                case FileScope.Global:
                case FileScope.SystemDefault:
                    invocation.ActionType = EActionType.Standard;
                    return invocation;
            }
            return invocation;
        }
    }
}
