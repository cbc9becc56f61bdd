/*
 * Holds a script template made of function, action, system rule and block type declarations, and
 * moves it to and from XML through one shared XmlSerializer. The constructor creates empty
 * collections, while CreateDefaults fills each one from its default factory. After building
 * defaults, and after loading from a file, every block type's parameter list gets
 * CreateParentContextRelations with a null parent. Loading from a string skips that step.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using IpPbx.Script.Model.Components;
using IpPbx.Script.Model.Components.GseBlocks;
using IpPbx.Script.Model.Defaults;

namespace IpPbx.Script.Model
{
    [Serializable]
    [XmlRoot("GseTemplate")]
    public class GseTemplate
    {
        /// <summary>
        /// Static, so every serialize and deserialize call shares this one instance, built when the
        /// type is first used.
        /// </summary>
        private static XmlSerializer _serializer = new XmlSerializer(typeof(GseTemplate));

        /// <summary>
        /// Gives a new template non-null, empty collections, so callers can add to them without
        /// checks.
        /// </summary>
        public GseTemplate()
        {
            this.Functions = new FunctionDeclarations();
            this.ActionType = new Actions();
            this.SystemRules = new List<SystemRuleDeclaration>();
            this.BlockType = new BlockTypes();
        }

        [XmlElement("FunctionTypes")]
        public FunctionDeclarations Functions { get; set; }
        
        [XmlElement("ActionTypes")]
        public Actions ActionType { get; set; }
        
        [XmlElement("SystemRules")]
        public List<SystemRuleDeclaration> SystemRules { get; set; }
        
        [XmlElement("BlockTypes")]
        public BlockTypes BlockType { get; set; }

        public static GseTemplate CreateDefaults()
        {
            GseTemplate template = new GseTemplate();
            template.Functions = FunctionTypesDefaults.CreateDefaults();
            template.ActionType = ActionTypeDefaults.CreateDefaults();
            template.SystemRules = SystemRuleDeclaration.CreateDefaults();
            template.BlockType = BlockTypeDefaults.CreateDefaults();
            // Runs on each block type's parameter list with a null parent. The same pass is made
            // twice in a row.
            template.BlockType.ForEach(x => x.ParamList.CreateParentContextRelations(null));
            template.BlockType.ForEach(x => x.ParamList.CreateParentContextRelations(null));
            return template;
        }

        /// <summary>
        /// Serializes the template.
        /// </summary>
        /// <returns></returns>
        public string Serialize(EEncoding encoding)
        {
            //Serialize the object to the XmlWriter.
            using (var stringStream = new UserBook.EncodingStringWriter(encoding.ToEncoding()))
            {
                // Entitize keeps line breaks inside attribute values intact on reload. The writer
                // reports the requested encoding, so the declaration names it.
                XmlWriterSettings settings = new XmlWriterSettings { NewLineHandling = NewLineHandling.Entitize, NewLineOnAttributes = false, Indent = true, Encoding = encoding.ToEncoding() };
                // Close flushes the buffered XML into the string writer. Without it, ToString
                // could return incomplete text.
                var xmlText = XmlWriter.Create(stringStream, settings);
                _serializer.Serialize(xmlText, this);
                xmlText.Close();
                return stringStream.ToString();
            }
        }
        
        public void SerializeToFile(String fileName, EEncoding encoding)
        {
            // Same settings as Serialize, so file output and string output share line handling,
            // indentation and encoding.
            XmlWriterSettings settings = new XmlWriterSettings { NewLineHandling = NewLineHandling.Entitize, NewLineOnAttributes = false, Indent = true, Encoding = encoding.ToEncoding() };

            // Remove file to ensure COMPLETE file written out
            FileInfo fileInfo = new FileInfo(fileName);
            if (fileInfo.Exists)
            {
                fileInfo.Delete();
            }

            using (XmlWriter xmlText = XmlWriter.Create(fileName, settings))
            {
                _serializer.Serialize(xmlText, this);
            }
        }

        public static GseTemplate Deserialize(String xmlDoc)
        {
            using (XmlReader xmlText = XmlReader.Create(new StringReader(xmlDoc)))
            {
                // The as cast yields null rather than throwing if the result is not a GseTemplate.
                // Unlike DeserializeFromFile, no parent context relations are built here.
                return _serializer.Deserialize(xmlText) as GseTemplate;
            }
        }

        public static GseTemplate DeserializeFromFile(String filename)
        {
            using (XmlReader xmlText = XmlReader.Create(filename))
            {
                GseTemplate result = _serializer.Deserialize(xmlText) as GseTemplate;
                // Applies the same null-parent relation step that CreateDefaults runs, so loaded
                // and default templates end up in the same state.
                result.BlockType.ForEach(x => x.ParamList.CreateParentContextRelations(null));               
                return result;
            }
        }
    }
}
