/*
 * Helpers for the variable scope enum: they list its members, map each member to display text and
 * back, and flag the supported scopes. Call and Script map to localized resource strings, and
 * every other member displays as its enum name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IpPbx.Script.Model.Properties;

namespace IpPbx.Script.Model.Components.Parameters
{
    public static class EVariableScopeExt
    {
        public static List<EVariableScope> Values()
        {
            return Enum.GetValues(typeof (EVariableScope)).Cast<EVariableScope>().ToList();
        }

        public static EVariableScope FromDisplayName(string displayName)
        {
            // The text must match the current display text exactly. If nothing matches, the result
            // is default(EVariableScope) and no error is raised.
            return Values().FirstOrDefault(x => x.DisplayName() == displayName);
        }

        public static bool IsSupported(this EVariableScope scope)
        {
            // Only Script and Call are supported.
            switch (scope)
            {
                case EVariableScope.Script:
                case EVariableScope.Call:
                    return true;
            }
            return false;
        }

        public static string DisplayName(this EVariableScope scope)
        {
            switch (scope)
            {
                case EVariableScope.Call:
                    return Resources.IDS_SCOPE_Call;

                case EVariableScope.Script:
                    return Resources.IDS_SCOPE_Script;
            }
            return scope.ToString();
        }
    }
}
