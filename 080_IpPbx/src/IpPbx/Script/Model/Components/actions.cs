/*
 * A list of action invocations with lookups keyed by name. SyncActionInvocationList brings the
 * entries for wizard action sequences in line with a UserBook: it adds or replaces one entry per
 * sequence, then drops wizard entries whose sequence is gone. AddOrReplace, Remove and Contains
 * match names case-insensitively, while the Find methods compare exactly and treat a "(System)"
 * suffix as a filter on system actions.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.Script.Model.Components
{
	public class Actions : List<ActionInvocation>
	{
		public Actions()
		{
		}

		public Actions(IEnumerable<ActionInvocation> list)
			: base(list)
		{
		}

		public void SyncActionInvocationList(UserBook userBook)
		{
			if (userBook != null)
			{
				//Add new (but existing at the moment) sysinvocation list:
				ActionInvocation aInv;
				// Each sequence becomes a fresh invocation with an empty parameter list, and
				// AddOrReplace swaps out any entry of the same name, whatever its action type.
				foreach (var sysInv in userBook.WizardActionSequences)
				{
					aInv = new ActionInvocation()
					{
						ActionType = EActionType.WizardActionSequence,
						Name = sysInv.InternalName,
						Disp = sysInv.DisplayName,
						ParamList = new Parameters.Params(),
					};

					this.AddOrReplace(aInv);
				}


				//Remove non existing (but stored) sysinvocation list
				var splist = userBook.WizardActionSequences.Select(y => y.InternalName).ToList();
				// Only WizardActionSequence entries are removed here; the Contains check on splist
				// is case-sensitive.
				this.RemoveAll(x => (x.ActionType == EActionType.WizardActionSequence && (!splist.Contains(x.Name))));
			}
		}

		public void AddOrReplace(ActionInvocation action)
		{
			// Only the first name match is removed, and the new action goes to the end of the
			// list, so replacing an entry changes its position.
			var el = this.FirstOrDefault(x => (string.Compare(action.Name, x.Name, StringComparison.InvariantCultureIgnoreCase) == 0));

			if (el != null)
				this.Remove(el);

			this.Add(action);
		}

		/// <summary>
		/// A string overload beside List.Remove(item); it removes only the first case-insensitive
		/// match and returns false when nothing matches.
		/// </summary>
		public bool Remove(string name)
		{
			var el = this.FirstOrDefault(x => (string.Compare(name, x.Name, StringComparison.InvariantCultureIgnoreCase) == 0));

			if (el != null)
				return this.Remove(el);

			return false;
		}

		public bool Contains(string name)
		{
			var el = this.FirstOrDefault(x => (string.Compare(name, x.Name, StringComparison.InvariantCultureIgnoreCase) == 0));

			return el != null ? true : false;
		}

		public ActionInvocation FindActionByDispName(string name)
		{
			// "Transfer (System)" is cut to "Transfer" and must match a SystemAction exactly; a
			// name without the suffix matches any action type. A null name throws.
			if (name.EndsWith("(System)"))
			{
				name = name.Substring(0, name.Length - "(System)".Length).Trim();
				return this.FirstOrDefault(x => (x.Disp == name) && (x.ActionType == EActionType.SystemAction));
			}
			else
				return this.FirstOrDefault(x => (x.Disp == name));
		}

		public ActionInvocation FindActionByName(string name)
		{
			if (name.EndsWith("(System)"))
			{
				name = name.Substring(0, name.Length - "(System)".Length).Trim();
				return this.FirstOrDefault(x => (x.Name == name) && (x.ActionType == EActionType.SystemAction));
			}
			else
				return this.FirstOrDefault(x => (x.Name == name));
		}

		public List<ActionInvocation> FindSystemGseActions()
		{
			return this.FindAll(x => x.IsSystemGseAction());
		}

		public List<ActionInvocation> FindUserDefaultGseActions()
		{
			return this.FindAll(x => x.IsUserDefaultGseAction());
		}
	}
}
