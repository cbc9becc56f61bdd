/*
 * Holds a list of function declarations and looks them up by name or selection-list name, ignoring
 * case. Filter returns a new collection of only those declarations whose RetType is among the
 * given types.
 */
#region

using System;
using System.Collections.Generic;
using System.Linq;
using IpPbx.Script.Model.Components.Parameters;

#endregion

namespace IpPbx.Script.Model.Components
{
	[Serializable]
	public class FunctionDeclarations : List<FunctionDeclaration>
	{
		public FunctionDeclarations()
		{
		}

		internal FunctionDeclarations(IEnumerable<FunctionDeclaration> list) : base(list)
		{
		}

		public FunctionDeclarations Filter(IEnumerable<EParamType> resultTypes)
		{
			return new FunctionDeclarations(this.Where(x => resultTypes.Contains(x.RetType)).ToList());
		}

        public FunctionDeclaration FindByName(string name)
        {
            return this.FirstOrDefault(x => string.Compare(x.Name, name, StringComparison.OrdinalIgnoreCase) == 0);
        }

        public FunctionDeclaration FindBySelectionListName(string name)
        {
            return this.FirstOrDefault(x => string.Compare(x.SelectionListName, name, StringComparison.OrdinalIgnoreCase) == 0);
        }

		/// <summary>
		/// A single leading "=" is removed before the name lookup, so "=Foo" and "Foo" both find
		/// the declaration named Foo.
		/// </summary>
		public FunctionDeclaration FindByValue(string value)
		{
			if (value.StartsWith("="))
			{
				return FindByName(value.Substring(1));
			}
			return FindByName(value);
		}
	}
}
