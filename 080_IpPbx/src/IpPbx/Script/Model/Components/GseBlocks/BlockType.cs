/*
 * Describes one kind of script block for XML serialization: its block enum kind, display and
 * internal names, bound function name, flags for input, disconnect, parameters and default status,
 * a condition text, its parameters and its outputs. The constructor gives every string and list a
 * non-null starting value. The static TypeMap indexes the default block set by Type, so each block
 * kind resolves to one shared definition.
 */
using IpPbx.Script.Model.Components.Parameters;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using IpPbx.Script.Model.Defaults;

namespace IpPbx.Script.Model.Components.GseBlocks
{
	[Serializable]
	public class BlockType
	{
		[XmlAttribute("Type")]
		public EBlockType Type { get; set; }

		[XmlAttribute("Name")]
		public string Name { get; set; }

		[XmlAttribute("InternalName")]
		public string InternalName { get; set; }

		[XmlElement("Desc")]
		public string Desc { get; set; }

		[XmlAttribute("FunctionName")]
		public string FunctionName { get; set; }

		[XmlAttribute("HasInput")]
		public bool HasInput { get; set; }

		[XmlAttribute("HasDisconnect")]
		public bool HasDisconnect { get; set; }

		[XmlAttribute("HasParameters")]
		public bool HasParameters { get; set; }

		[XmlAttribute("IsDefaultBlock")]
		public bool IsDefaultBlock { get; set; }

		public String Condition { get; set; }

		[XmlElement("Param")]
		public Params ParamList { get; set; }

		[XmlElement("Output")]
		public OutputList OutputList { get; set; }

		/// <summary>
		/// Deserialization keeps these values for any attribute or element missing from the XML, so
		/// ParamList and OutputList are never null after loading, and Type falls back to
		/// eBlockIdActivate.
		/// </summary>
		public BlockType()
		{
			this.Type = EBlockType.eBlockIdActivate;
			this.Name = string.Empty;
			this.InternalName = string.Empty;
			this.FunctionName = string.Empty;
			this.HasInput = false;
			this.HasDisconnect = false;
			this.HasParameters = false;
			this.OutputList = new OutputList();
			this.ParamList = new Params();
			this.IsDefaultBlock = false;
		}

		/// <summary>
		/// Built when the type is first used; ToDictionary throws if the defaults contain two
		/// entries with the same Type, and that would fail type initialization.
		/// </summary>
		internal static Dictionary<EBlockType, BlockType> TypeMap = BlockTypeDefaults.CreateDefaults().ToDictionary(x => x.Type);
	}
}
