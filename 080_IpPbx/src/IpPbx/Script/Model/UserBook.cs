/*
 * Stores a set of rule declarations, wizard action sequences and per-rule enabled flags, and reads
 * and writes the set as XML. A RuleContent is tied to its declaration only by name:
 * RuleContent.Name matches the declaration's InternalName. The versioned constructor seeds the
 * system defaults with disabled flags. UpdateGseRules merges a fresh list of declarations and
 * keeps parameter values from the old ones. All instances share one static XmlSerializer for
 * writing to a string or file and for reading back. After reading, wizard condition parameters get
 * their parent links rebuilt.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using IpPbx.Script.Model.Components;

namespace IpPbx.Script.Model
{
    /// <summary>
    /// One enabled/disabled flag per rule, written as two XML attributes on a RuleContent element.
    /// </summary>
    [Serializable]
    public class RuleContent
    {
        [XmlAttribute("IsEnabled")]
        public bool IsEnabled;
        [XmlAttribute("Name")]
        public string Name = string.Empty;

        public RuleContent(string name, bool isEnabled)
        {
            Name = name;
            IsEnabled = isEnabled;
        }

        public RuleContent()
        {
        }

        /// <summary>
        /// A shallow copy is enough here because the only fields are a bool and an immutable
        /// string.
        /// </summary>
        public RuleContent Clone()
        {
            return MemberwiseClone() as RuleContent;
        }
    }

    [Serializable]
    public class RuleContents : List<RuleContent>
    {
        public RuleContents()
        {
        }

        /// <summary>
        /// Pre-sizes the list so Clone can fill it without growing.
        /// </summary>
        internal RuleContents(int count)
            :
                base(count)
        {
        }

        /// <summary>
        /// Deep copy: each item is cloned, so toggling IsEnabled on the copy leaves the original
        /// unchanged.
        /// </summary>
        public RuleContents Clone()
        {
            var clone = new RuleContents(this.Count);
            this.ForEach(item => clone.Add(item.Clone()));
            return clone;
        }
    }

    [Serializable]
    [XmlRoot("UserBook")]
    public class UserBook
    {
        [XmlAttribute("Version")]
        public int Version;
        [XmlArray("RuleDeclarations")]
        [XmlArrayItem("RuleDeclaration")]
        public RuleDeclarations RuleDeclarations;
        [XmlArray("WizardActionSequences")]
        [XmlArrayItem("WizardActionSequence")]
        public WizardActionSequences WizardActionSequences;
        [XmlArray("RuleContents")]
        [XmlArrayItem("RuleContent")]
        public RuleContents RuleContents;

        /// <summary>
        /// Initializes a new instance of the class.
        /// </summary>
        /// <param name="version">the version number</param>
        public UserBook(int version)
        {
            // The seeding steps run only on this path. The parameterless constructor used by
            // deserialization starts with empty lists.
            Version = version;
            RuleDeclarations = new RuleDeclarations();
            RuleDeclarations.AddRange(SystemRuleDeclaration.CreateDefaults());
            WizardActionSequences = new WizardActionSequences();
            RuleContents = new RuleContents();
            // default initialization of rule contents list
            foreach (var ruleDeclaration in RuleDeclarations)
            {
                // Every default rule starts disabled, keyed by InternalName, the same key
                // GetRuleContentByName searches on.
                RuleContents.Add(new RuleContent { Name = ruleDeclaration.InternalName, IsEnabled = false });
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="UserBook"/> class.
        /// </summary>
        public UserBook()
        {
            // The XmlSerializer needs this constructor. Version stays 0 and the lists stay empty
            // until the serializer fills them from the XML.
            WizardActionSequences = new WizardActionSequences();
            RuleDeclarations = new RuleDeclarations();
            RuleContents = new RuleContents();
        }

        /// <summary>
        /// Clones this instance.
        /// </summary>
        /// <returns></returns>
        public UserBook Clone()
        {
            // MemberwiseClone copies Version and the three list references. The lines below then
            // swap each list for its Clone result, so the copy does not keep the original's list
            // instances.
            var script = this.MemberwiseClone() as UserBook;

            if (script != null)
            {
                // clone child elements
                script.RuleContents = RuleContents.Clone();
                script.WizardActionSequences = WizardActionSequences.Clone();
                script.RuleDeclarations = RuleDeclarations.Clone();
            }

            return script;
        }

        /// <summary>
        /// Gets the rule with the specified name
        /// </summary>
        /// <param name="name">Name of the rule</param>
        /// <returns></returns>
        public RuleDeclaration GetRuleByName(string name)
        {
            // This and the lookups below return the first match by exact, case-sensitive string
            // comparison, or null when nothing matches. A later duplicate name is never reached.
            return RuleDeclarations.FirstOrDefault(x => x.InternalName == name);
        }

        /// <summary>
        /// Gets the rule with the specified display name
        /// </summary>
        /// <param name="name">Name of the rule</param>
        /// <returns></returns>
        public RuleDeclaration GetRuleByDispName(string name)
        {
            return RuleDeclarations.FirstOrDefault(x => x.DisplayName == name);
        }

        /// <summary>
        /// Gets the wizard action sequence with the specified name
        /// </summary>
        /// <param name="name">Name of the rule</param>
        /// <returns></returns>
        public WizardActionSequence GetWizardActionSequenceByName(string name)
        {
            return WizardActionSequences.FirstOrDefault(x => x.InternalName == name);
        }

        /// <summary>
        /// Gets the wizard action sequence with the specified display name
        /// </summary>
        /// <param name="name">Name of the rule</param>
        /// <returns></returns>
        public WizardActionSequence GetWizardActionSequenceByDispName(string name)
        {
            return WizardActionSequences.FirstOrDefault(x => x.DisplayName == name);
        }

        /// <summary>
        /// Gets the rule content with the specified name
        /// </summary>
        /// <param name="name">Name of the rule</param>
        /// <returns></returns>
        public RuleContent GetRuleContentByName(string name)
        {
            return RuleContents.FirstOrDefault(x => x.Name == name);
        }

        /// <summary>
        /// Looks up by display name but pairs the content by internal name. The result is true only
        /// when both the declaration and its content were removed. A declaration removed without a
        /// matching content still returns false.
        /// </summary>
        public bool DeleteRule(string dispName)
        {
            bool result = false;

            var rule = GetRuleByDispName(dispName);
            if (rule != null)
            {
                result = RuleDeclarations.Remove(rule);
                if (result)
                {
                    var context = GetRuleContentByName(rule.InternalName);
                    result = RuleContents.Remove(context);
                }
            }

            return result;
        }

        /// <summary>
        /// Worked example: the stored draft/GSE rules are {A,B} and the list holds {B,C}. A is
        /// deleted. The old B is taken out and kept, and the new B copies B's parameter values by
        /// name. C is added with a new content entry. Every rule in the list is added, even one the
        /// draft/GSE filter skips.
        /// </summary>
        public void UpdateGseRules(ICollection<GSERuleDeclaration> list)
        {
            // Only draft or GSE declarations count for the merge. System and wizard rules are left
            // untouched.
            var oldGseRuleNames = RuleDeclarations
                .Where(x => x.Draft || x.IsGSERule())
                .Select(x => x.InternalName)
                .ToList();

            var newGseRuleNames = list
                .Where(x => x.Draft || x.IsGSERule())
                .Select(x => x.InternalName)
                .ToList();

            // These names exist only in the old set, so their declarations are dropped. Their
            // RuleContent entries stay in RuleContents.
            var rulesToBeDeleted = oldGseRuleNames
                .Where(x => !newGseRuleNames.Contains(x))
                .ToList();

            var updatedRules = newGseRuleNames
                .Where(x => oldGseRuleNames.Contains(x))
                .ToList();

            // remove
            foreach (var rule in rulesToBeDeleted)
            {
                var removedRule = RuleDeclarations.FirstOrDefault(x => x.InternalName == rule);
                if (removedRule != null)
                {
                    RuleDeclarations.Remove(removedRule);
                }
            }

            // add
            Dictionary<string, RuleDeclaration> oldRules = new Dictionary<string, RuleDeclaration>();

            // The old declarations are removed here and kept by name, so their parameter values
            // can be copied onto the replacements below.
            foreach (var updatedRule in updatedRules)
            {
                var updatedRuleLocal = RuleDeclarations.FirstOrDefault(x => x.InternalName == updatedRule);
                if (updatedRuleLocal != null)
                {
                    RuleDeclarations.Remove(updatedRuleLocal);
                    oldRules.Add(updatedRule, updatedRuleLocal);
                }
            }

            foreach (var rule in list)
            {
                RuleDeclaration localOldRule;
                if (oldRules.TryGetValue(rule.InternalName, out localOldRule))
                {
                    // A parameter is copied only when its name is found in the old rule. New
                    // parameters keep their own defaults, and old ones missing from the new rule
                    // are lost.
                    foreach (var param in rule.ParamList.GetAllPlainParams())
                    {
                        var localOldParam = localOldRule.ParamList.FindParam(param.Name);
                        if (localOldParam != null)
                        {
                            param.Value = localOldParam.Value;
                        }
                    }
                }

                // Each incoming rule goes in after the removals above, so a rule that is updated
                // ends up once in the list, as the new object.
                RuleDeclarations.Add(rule);

                // An existing content entry keeps its enabled state. Only new rules get an entry:
                // enabled for normal rules, disabled for drafts.
                if (GetRuleContentByName(rule.InternalName) == null)
                {
                    var ruleContent = new RuleContent();
                    ruleContent.Name = rule.InternalName;
                    if (!rule.Draft)
                    {
                        ruleContent.IsEnabled = true;
                    }
                    else
                    {
                        ruleContent.IsEnabled = false;
                    }
                    RuleContents.Add(ruleContent);
                }
            }
        }


        #region verification stuff

        /// <summary>
        /// Validates the specified context.
        /// </summary>
        /// <param name="context">The context.</param>
        public ICollection<Validation.ValidationResult> Validate(Validation.IValidationContext context)
        {
            // Builds a new empty list on every call, so callers always get zero results.
            var retValue = new List<Validation.ValidationResult>();

            return retValue;
        }

        #endregion

        #region serialization stuff

        /// <summary>
        /// The serializer
        /// </summary>
        private static XmlSerializer Serializer = new
            XmlSerializer(typeof(UserBook));

        /// <summary>
        /// StringWriter that reports a given encoding for the XML declaration.
        /// </summary>
        internal sealed class EncodingStringWriter : StringWriter
        {
            /// <summary>
            /// Kept only so the Encoding property can report it. The characters are still held as a
            /// .NET string.
            /// </summary>
            private readonly Encoding encoding;

            public EncodingStringWriter(Encoding encoding)
            {
                this.encoding = encoding;
            }

            /// <summary>
            /// XmlWriter reads this property to decide which encoding to name in the XML
            /// declaration.
            /// </summary>
            public override Encoding Encoding
            {
                get { return encoding; }
            }
        }

        /// <summary>
        /// Serializes the specified encoding.
        /// </summary>
        /// <param name="encoding">The encoding.</param>
        /// <returns></returns>
        public string Serialize(EEncoding encoding)
        {
            // The writer reports the chosen encoding, so the XML declaration names it while the
            // text is a .NET string.
            using (var stringwriter = new EncodingStringWriter(encoding.ToEncoding()))
            {
                // Entitize writes newlines inside text and attributes as character references, so
                // they come back unchanged on reading. Indent puts each element on its own line.
                var settings = new XmlWriterSettings()
                {
                    NewLineHandling = NewLineHandling.Entitize,
                    NewLineOnAttributes = false,
                    Indent = true,
                    Encoding = encoding.ToEncoding()
                };

                var writer = XmlWriter.Create(stringwriter, settings);

                Serializer.Serialize(writer, this);

                // Closing flushes the XmlWriter's buffer into the StringWriter. Without it,
                // ToString could return incomplete XML.
                writer.Close();

                return stringwriter.ToString();
            }
        }

        /// <summary>
        /// Serializes to file.
        /// </summary>
        /// <param name="fileName">Name of the file.</param>
        /// <param name="encoding">The encoding.</param>
        public void SerializeToFile(string fileName, EEncoding encoding)
        {
            // These are the same settings as Serialize, but here the Encoding also sets the actual
            // bytes written to the file.
            var settings = new XmlWriterSettings()
            {
                NewLineHandling = NewLineHandling.Entitize,
                NewLineOnAttributes = false,
                Indent = true,
                Encoding = encoding.ToEncoding()
            };

            var info = new FileInfo(fileName);
            if(info.Exists) info.Delete(); // delete first so that we do not get a problem when doing rapid saves

            // Creating the writer opens the file. The finally block releases the handle even when
            // serialization throws partway.
            var writer = XmlWriter.Create(fileName, settings);

            try
            {
                Serializer.Serialize(writer, this);
            }
            finally
            {
                if (writer != null)
                    ((IDisposable)writer).Dispose();
            }
        }

        /// <summary>
        /// Deserializes the specified textreader.
        /// </summary>
        /// <param name="xmlDoc">The XML doc.</param>
        /// <returns></returns>
        /// <exception cref="InvalidCastException">Invalid cast</exception>
        public static UserBook Deserialize(string xmlDoc)
        {
            // The XML declaration's encoding is not used for the actual text here, since it is
            // read from a string that is already decoded.
            using (var reader = XmlReader.Create(new StringReader(xmlDoc)))
            {
                var result = Serializer.Deserialize(reader) as UserBook;

                #region Restore references etc.
                // Cast throws InvalidCastException if a declaration marked Wizard is not a
                // WizardRuleDeclaration.
                var wizards = result.RuleDeclarations.Where(x => x.EType == RuleDeclarationType.Wizard).Cast<WizardRuleDeclaration>().ToList();
                if (wizards.Count > 0)
                {
                    foreach (var wizard in wizards)
                    {
                        // Runs after the serializer has filled the fields, for every condition of
                        // every wizard. It passes null as the top-level parent for each
                        // condition's parameter tree.
                        wizard.WizardConditions.ForEach(x => x.ConditionParams.CreateParentContextRelations(null));
                    }
                }
                #endregion

                return result;
            }
        }

        /// <summary>
        /// Same steps as Deserialize, except the file's own XML declaration decides how its bytes
        /// are decoded.
        /// </summary>
        public static UserBook DeserializeFromFile(string filename)
        {
            using (var reader = XmlReader.Create(filename))
            {
                var result = Serializer.Deserialize(reader) as UserBook;

                #region Restore references etc.
                var wizards = result.RuleDeclarations.Where(x => x.EType == RuleDeclarationType.Wizard).Cast<WizardRuleDeclaration>().ToList();
                if (wizards.Count > 0)
                {
                    foreach (var wizard in wizards)
                    {
                        wizard.WizardConditions.ForEach(x => x.ConditionParams.CreateParentContextRelations(null));
                    }
                }
                #endregion

                return result;
            }
        }

        #endregion
    }
}
