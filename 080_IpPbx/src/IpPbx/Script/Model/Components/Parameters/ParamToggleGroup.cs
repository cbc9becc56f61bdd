/*
 * A named dictionary of parameters. ToggleGroup passes a new value to every member except the one
 * whose Name equals the edited parameter; a ParamCategory member, for example, switches itself off
 * on "True".
 */
#region Using Directives

using System.Collections.Generic;

#endregion

namespace IpPbx.Script.Model.Components.Parameters
{
    public class ParamToggleGroup : Dictionary<string, Param>
    {
        public string Name { get; set; }

        internal void ToggleGroup(string parameterEdited, string newValue)
        {
            foreach (var param in Values)
            {
                if (param.Name.Equals(parameterEdited))
                    continue;
                param.ToogleValue(newValue);
            }
        }
    }
}
