/*
 * Names script enumerations; none is first, so it is zero and the default.
 */
namespace IpPbx.Script.Model.Components.Parameters
{
    public enum EScriptEnum
    {
        none,
        EPBXCallTermination
    }
}
