/*
 * The scopes a script variable can have: script, call, user or tenant.
 */
namespace IpPbx.Script.Model.Components.Parameters
{
    public enum EVariableScope
    {
        Script,
        Call,
        User,
        Tenant
    }
}
