/*
 * Adds to a partial class one private static field holding an action that takes a Param.
 */
using System;
using IpPbx.Script.Model.Components.Parameters;

namespace IpPbx.Script.Model.Defaults
{
	internal partial class BlockTypeDefaults
	{
		private static Action<Param> dt;
	}
}
