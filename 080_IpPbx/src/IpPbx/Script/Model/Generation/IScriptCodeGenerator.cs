/*
 * Builds script code from a user book or a GseScript for a given version; each method returns a
 * bool and hands back the code through an out parameter.
 */
using System;

namespace IpPbx.Script.Model.Generation
{
    public interface IScriptCodeGenerator
    {
        bool CreateCrmScript(UserBook userBook, Version version, out bool deleteCallRoutingLua, out string scriptCode);

        bool CreateGseScript(GseScript gseScript, Version version, out string scriptCode);
    }
}
