namespace IpPbx.Script.Model.Components.Parameters
{
    /// <summary>
    /// This enum is used to indicate where to allow an empty string because physical calls do not support a CalledAddress
    /// </summary>
    public enum EParamEmptyAllowed
    {
        /// <summary>
        /// Empty string is always allowed
        /// </summary>
        AlwaysAllowed,
        /// <summary>
        /// New Feature: Do not allow empty strings at all
        /// </summary>
        NeverAllowed,
        /// <summary>
        /// Empty string is allowed, if the parent of this params parent category is not checked/disabled.
        /// </summary>
        IfParentCategoryUnchecked
    }
}
