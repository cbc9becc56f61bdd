/*
 * Models one block of a script graph: an id, a block type enum, a user name, a comment,
 * parameters, outputs that point at destination block ids, and GUI data. Static block metadata
 * (internal name, description, function name, defaults) is looked up through BlockType.TypeMap on
 * each access. Validate runs several checks in order: parameters, incoming connections,
 * type-specific output rules, self-only outputs and reachability of a terminating block.
 * Reachability walks the script recursively through HasPathToScriptEnd. Clone copies every mutable
 * member so a duplicated block can be edited on its own.
 */
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Components.Descriptions;
using IpPbx.Script.Model.Properties;
using IpPbx.Script.Model.Validation;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Xml.Serialization;
using ValidationResult = IpPbx.Script.Model.Validation.ValidationResult;

namespace IpPbx.Script.Model.Components.GseBlocks
{
    public class Block
    {
        [XmlAttribute("BlockId")]
        public int Id;

        [XmlAttribute("Name")]
        [Required]
        public string Name;

        /// <summary>
        /// Fallback name assigned through the AutoName setter, and returned only while Name is null
        /// or empty.
        /// </summary>
        private string _autoName;

        [XmlAttribute("Comment")]
        [Required]
        public string Comment;

        /// <summary>
        /// The default constructor leaves the type as unknown and keeps Params and Outputs empty.
        /// It does not set up parent relations for the parameters.
        /// </summary>
        public Block()
        {
            BlockTypeEnumValue = EBlockType.eBlockIdUnknown;
            Id = 0;
            Params = new Params();
            Name = string.Empty;
            Comment = string.Empty;
            Outputs = new List<Output>();
            GuiData = new BlockGuiData();
        }

        /// <summary>
        /// Params and Outputs are clones of the block type's lists, so blocks of the same type
        /// never share parameter or output objects.
        /// </summary>
        public Block(int id, EBlockType blockType)
        {
            this.BlockTypeEnumValue = blockType;
            Id = id;

            // clone initial parameters and outputs from block type
            Params = this.BlockType.ParamList.Clone();
            Name = this.BlockType.Name;     // assign initial name, can be changed afterwards by user if desired
            Comment = string.Empty;
            Outputs = this.BlockType.OutputList.Clone();
            GuiData = new BlockGuiData();

            // Links the freshly cloned parameters to their parents, with no outer context.
            Params.CreateParentContextRelations(null);
        }

        [XmlIgnore]
        public BlockType BlockType
        {
            get
            {
                // Resolved on each access from BlockTypeEnumValue, so changing the enum changes
                // every derived property (InternalName, Desc, FunctionName).
                return BlockType.TypeMap[BlockTypeEnumValue];
            }
        }

        [XmlAttribute("BlockType")]
        public EBlockType BlockTypeEnumValue
        {
            get;
            set;
        }

        /// <summary>
        ///     Get user name or uniqe name
        /// </summary>

        [XmlIgnore]
        public string AutoName
        {
            // For example, with Name "" and AutoName set to "X", the getter returns "X". Once Name
            // is "Menu" the getter returns "Menu", whatever the setter stored.
            get
            {
                if (String.IsNullOrEmpty(Name))
                {
                    return _autoName;
                }
                else
                {
                    return Name;
                }
            }
            set
            {
                _autoName = value;
            }
        }

        /// <summary>
        ///     Get unique name
        /// </summary>
        [XmlIgnore]
        public string InternalName
        {
            get
            {
                return this.BlockType.InternalName;
            }
        }

        [XmlIgnore]
        public string UniqueName
        {
            get
            {
                // The block type's internal name followed by the decimal id: internal name "Abc"
                // with Id 7 gives "Abc7".
                return InternalName + this.Id.ToString();
            }
        }

        [XmlIgnore]
        public string Desc
        {
            get
            {
                return BlockType.Desc;
            }
        }

        [XmlIgnore]
        public string FunctionName
        {
            get
            {
                return BlockType.FunctionName;
            }
        }

        [XmlElement("Param")]
        public Params Params
        {
            get;
            set;
        }

        [XmlElement("Output")]
        public List<Output> Outputs
        {
            get;
            set;
        }

        [XmlElement()]
        public BlockGuiData GuiData
        {
            get;
            set;
        }

        /// <summary>
        ///     Does block validation.
        /// </summary>
        /// <param name="context"></param>
        /// <returns>Collection of error messages</returns>
        public ICollection<ValidationResult> Validate(IValidationContext context, GseScript script)
        {
            List<ValidationResult> messages = new List<ValidationResult>();
            messages.AddRange(Params.ValidateAll(context));

            // A block whose type has an input but that no other block outputs to gets a warning.
            // Validation returns straight after it, so output and path checks are skipped for such
            // blocks.
            if (this.BlockType.HasInput && script.GetBlocksWithOutputTo(Id).Count == 0)
            {
                messages.Add(ValidationResult.CreateWarning(this, null, Resources.IDS_ERR_NoConnectionToBlock));
                return messages;
            }

            messages.AddRange(BlockTypeValidations.ValidateBlockOutputs(this.BlockTypeEnumValue, this));

            // check if output goes back to itself but is not in use in combination
            // with any other outputs that are to be used
            bool outputToSelf = false;
            bool outputToOtherBlock = false;
            // Only outputs that are used and not disconnected count. A failure is added when every
            // such output loops back to this block. With no counted outputs, neither flag is set
            // and this check adds nothing.
            foreach (Output output in Outputs)
            {
                if (!output.Disconnect && output.Used)
                {
                    if (output.DestinationBlockId == this.Id)
                    {
                        outputToSelf = true;
                    }
                    else
                    {
                        outputToOtherBlock = true;
                    }
                }
            }
            if (outputToSelf && !outputToOtherBlock)
            {
                messages.Add(ValidationResult.CreateFailed(this, Resources.IDS_ERR_OutputOnlyConnectedToItself));
            }

            // validate script path to end block
            if (!HasPathToScriptEnd(new HashSet<int>(), Id, script))
            {
                messages.Add(ValidationResult.CreateFailed(this, Resources.IDS_ERR_NoPathToScriptEnd));
            }

            return messages;
        }

        /// <summary>
        /// Depth-first search over used, connected outputs. It returns true as soon as any path
        /// reaches an End, Terminate, Disconnect, Skip or WaitDisconnect block, and false for an id
        /// that GetBlock does not find.
        /// </summary>
        private static bool HasPathToScriptEnd(HashSet<int> blocksInPath, int blockId, GseScript script)
        {
            Block block = script.GetBlock(blockId);
            if (block == null)
            {
                return false;
            }

            // The terminal check comes before the visited check, so a terminal block reached more
            // than once still yields true.
            if (block.BlockTypeEnumValue == EBlockType.eBlockIdEnd
                || block.BlockTypeEnumValue == EBlockType.eBlockIdTerminate
                || block.BlockTypeEnumValue == EBlockType.eBlockIdDisconnect
                || block.BlockTypeEnumValue == EBlockType.eBlockIdSkip
                || block.BlockTypeEnumValue == EBlockType.eBlockIdWaitDisconnect)
            {
                return true;
            }

            // blocksInPath is shared by all branches and never cleared, so each block is expanded
            // at most once per search. This also ends the recursion on cycles.
            if (blocksInPath.Contains(blockId))
            {
                return false;
            }
            blocksInPath.Add(blockId);

            foreach (Output output in block.Outputs)
            {
                if (output.Used && !output.Disconnect && HasPathToScriptEnd(blocksInPath, output.DestinationBlockId, script))
                {
                    return true;
                }
            }

            return false;
        }

        public Block Clone()
        {
            Block clone = this.MemberwiseClone() as Block;
            if (clone != null)
            {
                // Params, each Output and GuiData are cloned, and the parent relations are rebuilt
                // on the new parameters. Id, names and type are copied as they are.
                clone.Params = this.Params.Clone();
                clone.Outputs = this.Outputs.Select(x => x.Clone()).ToList();
                clone.Params.CreateParentContextRelations(null);
                clone.GuiData = this.GuiData.Clone();
            }
            return clone;
        }
    }
}
