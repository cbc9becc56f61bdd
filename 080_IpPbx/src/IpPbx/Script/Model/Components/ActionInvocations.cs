/*
 * A list of action invocations with case-insensitive lookup by Name or by Disp, each returning the
 * first match or null, and a Clone that builds a new list by cloning every item through its own
 * Clone.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.Script.Model.Components
{
	[Serializable]
	public class ActionInvocations : List<ActionInvocation>
	{
		public ActionInvocations()
		{
		}

		internal ActionInvocations(int count) : base(count)
		{

		}

		public ActionInvocation GetActionInvocationByName(string name)
		{
			return this.FirstOrDefault(x => string.Compare(x.Name, name, StringComparison.OrdinalIgnoreCase) == 0);
		}

		public ActionInvocation GetActionInvocationByDisplayName(string displayName)
		{
			return this.FirstOrDefault(x => string.Compare(x.Disp, displayName, StringComparison.OrdinalIgnoreCase) == 0);
		}

		public ActionInvocations Clone()
		{
			// Presizing to Count avoids regrowth while the cloned items are added in their
			// original order.
			var clone = new ActionInvocations(this.Count);
			this.ForEach(item => clone.Add(item.Clone()));
			return clone;
		}
	}
}
