using IpPbx.Script.Model.Components.GseBlocks;
namespace IpPbx.Script.Model.Components
{
    /// <summary>
    /// An enum for target languages
    /// </summary>
    public enum ETargetLanguage
    {
        /// <summary>
        /// Unknown
        /// </summary>
        Unknown = -1,
        /// <summary>
        /// Lua (only one possible yet)
        /// </summary>
        Lua = 0
    }

    /// <summary>
    /// Kind of scheme; Unknown is -1, so the default value 0 means Rule.
    /// </summary>
    public enum ESchemeType
    {
        /// <summary>
        /// Rule
        /// </summary>
        Rule = 0,
        /// <summary>
        /// Action scheme.
        /// </summary>
        Action = 1,
        /// <summary>
        /// Kept negative so it never clashes with valid values.
        /// </summary>
        Unknown = -1
    }

    /// <summary>
    /// A state of a script
    /// </summary>
    public enum RuleDeclarationType
    {
        /// <summary>
        /// Not set
        /// </summary>
        NotSet = 0,
        /// <summary>
        /// Based on template
        /// </summary>
        System = 1,
        /// <summary>
        /// Gse based
        /// </summary>
        GSE = 2,
        /// <summary>
        /// Wizard based
        /// </summary>
        Wizard = 3,
        /// <summary>
        /// Draft based
        /// </summary>
        Draft = 4
    }

    /// <summary>
    /// Values of action type. 
    /// Must have same values as in DirectoryStructureManager!
    /// </summary>
    public enum EActionType
    {
        /// <summary>
        /// not set
        /// </summary>
        NotSet,
        /// <summary>
        /// Is the type for pre defined system functions (no further handling necessaray - or at least seldom)
        /// </summary>
        SystemFunction,
        /// <summary>
        /// Is a pre defined action like call routing actions
        /// </summary>
        SystemAction,
        /// <summary>
        /// Is type for the pre defined user actions (to be read on platform startup only)
        /// </summary>
        UserDefaultAction,
        /// <summary>
        /// Is tpe for user defined actions (to be created or altered on platform runtime)
        /// </summary>
        UserAction,
        /// <summary>
        /// Is type for draft actions which are automatically generated (removing all empty ancestors of blocks exceed. then action has to be deleted as it is not reliable any longer)
        /// </summary>
        Draft,
        /// <summary>
        /// Is type for draft wizard actions
        /// </summary>
        WizardActionSequence
    }
}
