/*
 * Gives validators the culture, the declared functions and actions, the script variables with a
 * flag saying whether variables are allowed, the sound and hold music file display names, and a
 * trace object for a given switch name and class.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.General;

namespace IpPbx.Script.Model.Validation
{
    public interface IValidationContext
    {
        CultureInfo Culture { get; }

        FunctionDeclarations Functions { get; }

        bool VariablesAllowed { get; }

        List<ScriptVariableDeclaration> Variables { get; }

        List<string> SoundFileDisplayNames { get; }

        List<string> HoldMusicFileDisplayNames { get; }

        Actions ActionList { get; }

        IClassTrace GetClassTrace(string switchName, Type classType);
    }
}
