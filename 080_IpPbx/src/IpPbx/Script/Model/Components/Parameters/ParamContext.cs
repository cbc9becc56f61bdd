/*
 * Keeps named ParamToggleGroup instances, creating each the first time its name is asked for, and
 * passes toggle edits to the group with the given name.
 */
using System.Collections.Concurrent;

namespace IpPbx.Script.Model.Components.Parameters
{
	public class ParamContext
	{
		private readonly ConcurrentDictionary<string, ParamToggleGroup> _exclusiveSets = new ConcurrentDictionary<string, ParamToggleGroup>();

		public ParamContext()
		{
		}

		/// <summary>
		/// TryAdd and the second TryGetValue together make concurrent callers end up with whichever
		/// instance was stored first; an instance that loses the race is dropped.
		/// </summary>
		public ParamToggleGroup GetExclusiveSet(string name)
		{
			ParamToggleGroup group;
			if (!_exclusiveSets.TryGetValue(name, out group))
			{
				_exclusiveSets.TryAdd(name, new ParamToggleGroup() { Name = name });
				_exclusiveSets.TryGetValue(name, out group);
			}

			return group;
		}

		/// <summary>
		/// Returns true once the edit has been passed to the group; the group is created first if
		/// the name is new.
		/// </summary>
		internal bool ToggleGroup(string toggleGroupName, string parameterEdited, string toogleValue)
		{
			var group = GetExclusiveSet(toggleGroupName);
			if (group != null)
			{
				group.ToggleGroup(parameterEdited, toogleValue);
				return true;
			}

			return false;
		}
	}
}
