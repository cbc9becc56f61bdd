/*
 * Holds one script as numbered blocks plus variables, memos and GUI data, and reads and writes it
 * as XML through one shared XmlSerializer. Blocks enter through AddBlock, which rejects an Id
 * already in use and renames the block until its name is unique. PutBlock replaces a stored block
 * that has the same Id. Variables are split by scope into private ones and public parameters.
 * After reading XML, blocks are sorted by Id and their parameter relations are built before the
 * script is returned, and Clone copies each collection element by element.
 */
#region
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.GseBlocks;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;
#endregion

namespace IpPbx.Script.Model
{
	[Serializable]
	public class GseScript
	{
		/// <summary>
		/// Built once and shared because constructing an XmlSerializer for a type is costly; every
		/// serialize and deserialize method here uses it.
		/// </summary>
		private static readonly XmlSerializer Serializer = new XmlSerializer(typeof (GseScript));

		/// <summary>
		/// Every string starts empty and every collection starts as a new instance, so lookups and
		/// adds work on a fresh script; Draft stays false and UserEditable starts true.
		/// </summary>
		internal GseScript()
		{
            Version = 0;
			Build = 0;
			Name = string.Empty;
			Description = string.Empty;
			Author = string.Empty;
			Company = string.Empty;
			SchemeType = ESchemeType.Unknown;
			ScriptLanguage = ETargetLanguage.Unknown;
			ScriptVariables = new List<ScriptVariableDeclaration>();
			Blocks = new List<Block>();
			GuiData = new ScriptGuiData();
			Memos = new List<Memo>();
			UserEditable = true;
		}

		public GseScript(string name, ESchemeType schemaType) : this()
		{
			Name = name;
			SchemeType = schemaType;
		}

		#region public properties

		[XmlAttribute]
		public ESchemeType SchemeType { get; set; }

		[XmlAttribute]
		public long Version { get; set; }

		[XmlAttribute]
		public bool Draft { get; set; }

		[XmlAttribute]
		public bool UserEditable { get; set; }

		[XmlAttribute]
		public int Build { get; set; }

		[XmlAttribute]
		public string Name { get; set; }

		[XmlAttribute]
		public string DisplayName { get; set; }

        public string Description { get; set; }

		public string Author { get; set; }

		public string Company { get; set; }

		public ETargetLanguage ScriptLanguage { get; set; }

		public List<ScriptVariableDeclaration> ScriptVariables { get; set; }
		public List<Memo> Memos { get; set; }

		/// <summary>
		/// Computed on each read as the highest block Id plus one, so gaps are not reused: Ids 0, 3
		/// and 7 give 8, and with no blocks it is 0. It has no setter, so XmlSerializer does not
		/// write it.
		/// </summary>
		public int NextId
		{
			get { return Blocks.Count == 0 ? 0 : Blocks.Max(x => x.Id) + 1; }
		}

		[XmlElement("Block")]
		public List<Block> Blocks { get; set; }

		public ScriptGuiData GuiData { get; set; }

		#endregion

		#region public methods

		internal int AddBlock(EBlockType type)
		{
			var id = NextId;
			return AddBlock(id, type);
		}

		/// <summary>
		/// Throws ArgumentException when the Id is taken; otherwise it creates the block, makes its
		/// name unique, appends it and returns the same Id.
		/// </summary>
		public int AddBlock(int id, EBlockType type)
		{
			if (Blocks.Any(x => x.Id == id))
			{
				throw new ArgumentException("parameter id is already used");
			}

			var block = new Block(id, type);
			MakeBlockNameUnique(block);
			Blocks.Add(block);
			return id;
		}

		/// <summary>
		/// With a non-null sourceScript, each ParamVariableReference parameter of the block is
		/// checked by exact, case-sensitive name against this script's non-system-constant
		/// variables. A missing variable is cloned in from sourceScript, and a name the source also
		/// lacks is skipped.
		/// </summary>
		public int AddBlock(GseScript sourceScript, Block block)
		{
			if (Blocks.Any(x => x.Id == block.Id))
			{
				throw new ArgumentException("block with id already existing");
			}

			if (sourceScript != null)
			{
				// Prüfung, ob eine verwendete Variable unbekannt ist
				var usedVariables = block.Params.GetAllOrderdParams().Where(x => x.GetType() == typeof (ParamVariableReference)).ToList();

				foreach (var reference in usedVariables)
				{
					if (!ScriptVariables.Any(x => !x.IsSystemConstant && x.Name == reference.Value))
					{
						var variable = sourceScript.ScriptVariables.FirstOrDefault(x => x.Name == reference.Value);

						if (variable != null)
						{
                            ScriptVariables.Add(variable.Clone());
						}
					}
				}
			}

			MakeBlockNameUnique(block);
			Blocks.Add(block);
			return block.Id;
		}

		/// <summary>
		/// Two blocks may not share a name, and the check covers both Name and AutoName, as
		/// GetBlock searches them. The stored block with the same Id is replaced at its list
		/// position, and if no block has that Id nothing is added.
		/// </summary>
		public void PutBlock(Block block)
		{
			// 1. check name
			var otherBlock = GetBlock(block.Name);
			if (otherBlock != null && otherBlock.Id != block.Id)
			{
				throw new ArgumentException("Name of block is not unique");
			}

			otherBlock = GetBlock(block.Id);

			if (otherBlock != null)
			{
				var index = Blocks.IndexOf(otherBlock);
				Blocks[index] = block;
				// When a different instance replaces the old one, the old block's Params are
				// emptied; passing the stored instance itself leaves its Params intact.
				if (!ReferenceEquals(otherBlock, block))
				{
					otherBlock.Params.Clear();
				}
			}
		}

		/// <summary>
		/// Compares case-insensitively against blocks with other Ids and always appends the counter
		/// to the original name: if "Play" and "Play (1)" exist, a new "Play" becomes "Play (2)".
		/// Blocks with an empty name are ignored, so an empty name is kept as it is.
		/// </summary>
		private void MakeBlockNameUnique(Block block)
		{
			var i = 1;
			var name = block.Name;
			Block search;

			do
			{
				search = Blocks.FirstOrDefault(x => !string.IsNullOrEmpty(x.Name) &&
                                                    x.Name.Equals(name, StringComparison.OrdinalIgnoreCase) && 
                                                    x.Id != block.Id);
                if (search != null)
				{
					name = string.Format("{0} ({1})", block.Name, i++);
				}
			} while (search != null);

			block.Name = name;
		}

		/// <summary>
		/// A Name match wins; AutoName is searched only when no block has that Name, and both
		/// searches ignore case.
		/// </summary>
		public Block GetBlock(string name)
		{
			var block = Blocks.FirstOrDefault(x => !string.IsNullOrEmpty(x.Name) && x.Name.Equals(name, StringComparison.OrdinalIgnoreCase));

			if (block == null)
			{
				block = Blocks.FirstOrDefault(x => !string.IsNullOrEmpty(x.AutoName) && x.AutoName.Equals(name, StringComparison.OrdinalIgnoreCase));
			}

			return block;
		}

		public Block GetBlock(int id)
		{
			return Blocks.FirstOrDefault(x => x.Id == id);
		}

        public Block GetDisconnectBlock()
        {
            return Blocks.FirstOrDefault(x => x.BlockTypeEnumValue == EBlockType.eBlockIdDisconnect);
        }

        public Block GetStartBlock()
        {
            return Blocks.FirstOrDefault(x => x.BlockTypeEnumValue == EBlockType.eBlockIdStart);
        }

		/// <summary>
		/// Variablen nach Parametertyp filtern
		/// </summary>
		public List<ScriptVariableDeclaration> FilterVariables(IEnumerable<EParamType> paramTypes)
		{
			var expandedList = ParamType.ExpandTypesWithEquivalentTypes(paramTypes);

			return ScriptVariables.Where(x => expandedList.Contains(x.Type)).ToList();
		}

		public List<ScriptVariableDeclaration> GetPrivateVariables()
		{
			// Scope is compared by enum order: Script (and below) counts as private.
			return ScriptVariables.Where(x => x.Scope <= EVariableScope.Script).ToList();
		}

		public List<ScriptVariableDeclaration> GetPublicParameters()
		{
			// Everything at or above Call is exposed as a script parameter;
			// GetScriptParameterList uses the same bound.
			return ScriptVariables.Where(x => x.Scope >= EVariableScope.Call).ToList();
		}

		public ScriptVariableDeclaration GetVariable(string name)
		{
			// This lookup ignores case under invariant culture rules, unlike the case-sensitive
			// name check in AddBlock.
			return ScriptVariables.FirstOrDefault(x => (string.Compare(x.Name, name, StringComparison.InvariantCultureIgnoreCase) == 0));
		}

		/// <summary>
		/// Builds a fresh Params from each Call-or-above variable's GetParameter result, then links
		/// them with null as parent, as CreateParentContextRelations does for each block.
		/// </summary>
		internal Params GetScriptParameterList()
		{
			var parameterList = new Params();
			ScriptVariables.Where(x => x.Scope >= EVariableScope.Call).ToList().ForEach(x => { parameterList.Add(x.GetParameter()); });
			parameterList.CreateParentContextRelations(null);
			return parameterList;
		}


		/// <summary>
		/// Stellt den internen Namen für das Script zusammen.
		/// </summary>
		/// <remarks>
        /// Actionen erhalten das Präfix "action".
        /// Rules erhalten das Präfix "rule".
        /// Alle Scripts erhalten einen gültigen Dateinamen.
		/// </remarks>
		public static string MakeInternalName(ESchemeType type, string displayName)
		{
            switch (type)
            {
                case ESchemeType.Action:
				    return string.Format("{0}{1}", "action", Helper.MakeValidFileName(displayName));

                case ESchemeType.Rule:
				    return string.Format("{0}{1}", "rule", Helper.MakeValidFileName(displayName));
                
                default:
                    return Helper.MakeValidFileName(displayName);
            }
		}

        /// <summary>
        /// Concatenates every block's results in Blocks order, passing this script along; with no
        /// blocks the list is empty.
        /// </summary>
        public ICollection<ValidationResult> Validate(IValidationContext context)
        {
            var results = new List<ValidationResult>();

            foreach (var block in Blocks)
            {
                results.AddRange(block.Validate(context, this));
            }

            return results;
        }

		/// <summary>
		/// Each block appears at most once, even when several of its outputs lead to blockId.
		/// </summary>
		public ICollection<Block> GetBlocksWithOutputTo(int blockId)
		{
			return Blocks.Where(x => x.Outputs.Any(y => y.DestinationBlockId == blockId)).ToList();
		}

		public GseScript Clone()
		{
			// MemberwiseClone copies scalar properties such as Name and Version. The four
			// collection and GUI members are then replaced with element-wise clones, so adding to
			// or removing from the copy's lists does not touch this script.
			var clone = MemberwiseClone() as GseScript;

			if (clone != null)
			{
				clone.Blocks = Blocks.Select(x => x.Clone()).ToList();
				clone.Memos = Memos.Select(x => x.Clone()).ToList();
				clone.ScriptVariables = ScriptVariables.Select(x => x.Clone()).ToList();
				clone.GuiData = GuiData.Clone();
			}

			return clone;
		}

		/// <summary>
		/// Only blocks, memos, variables and GUI data are reset; Name, SchemeType, Version and the
		/// other attributes stay.
		/// </summary>
		public void Clear()
		{
			Blocks.Clear();
			Memos.Clear();
			ScriptVariables.Clear();
			GuiData = new ScriptGuiData();
		}

		internal void CreateParentContextRelations()
		{
			foreach (var block in Blocks)
			{
				block.Params.CreateParentContextRelations(null);
			}
		}

		#endregion

		#region serialization

		public string Serialize(EEncoding encoding)
		{
			using (var writer = new UserBook.EncodingStringWriter(encoding.ToEncoding()))
			{
				// Entitize writes line breaks inside values as character entities, so they come
				// back unchanged when the text is read again.
				var settings = new XmlWriterSettings
				{
					NewLineHandling = NewLineHandling.Entitize,
					NewLineOnAttributes = false,
					Indent = true,
                    Encoding = encoding.ToEncoding()
				};

				// The writer is closed before reading the text so buffered output is flushed. The
				// writer reports the requested encoding, so the declaration names it.
				var xmlWriter = XmlWriter.Create(writer, settings);
				Serializer.Serialize(xmlWriter, this);
				xmlWriter.Close();

				return writer.ToString();
			}
		}

		/// <summary>
		/// Any existing file is deleted before the writer creates it, and disposing the writer
		/// flushes the XML to disk.
		/// </summary>
		public void SerializeToFile(string fileName, EEncoding encoding)
		{
			var settings = new XmlWriterSettings
			{
                Encoding = encoding.ToEncoding(),
                Indent = true,
				NewLineHandling = NewLineHandling.Entitize
			};

			var file = new FileInfo(fileName);
			if (file.Exists)
			{
				file.Delete();
			}

			var xmlWriter = XmlWriter.Create(fileName, settings);
			using (xmlWriter)
			{
				Serializer.Serialize(xmlWriter, this);
			}
		}

		/// <summary>
		/// Expects xmlDoc to hold a GseScript root element.
		/// </summary>
		public static GseScript Deserialize(string xmlDoc)
		{
			using (XmlReader reader = XmlReader.Create(new StringReader(xmlDoc)))
			{
				var script = Serializer.Deserialize(reader) as GseScript;

	            // Sortierung nach Block-ID
	            script.Blocks = script.Blocks.OrderBy(x => x.Id).ToList();
	            // Relations are built on the freshly read instance after the sort, so every
	            // block's Params are linked before the script is returned.
	            script.CreateParentContextRelations();

	            return script;
			}
		}

		/// <summary>
		/// Follows the same steps as Deserialize but reads from the named file.
		/// </summary>
		public static GseScript DeserializeFromFile(string filename)
		{
			using (XmlReader reader = XmlReader.Create(filename))
			{
				var script = Serializer.Deserialize(reader) as GseScript;

				// Sortierung nach Block-ID
				script.Blocks = script.Blocks.OrderBy(x => x.Id).ToList();
				script.CreateParentContextRelations();

				return script;
			}
		}

		#endregion
	}
}
