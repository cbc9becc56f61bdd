using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components
{
    /// <summary>
    ///     Container for GUI-specific settings.
    /// </summary>
    public class ScriptGuiData
    {
        /// <summary>
        /// Defaults apply to new objects and to XML that omits the attributes, since the serializer
        /// calls this constructor before reading.
        /// </summary>
        public ScriptGuiData()
        {
            this.MarginLeft = 20;
            this.MarginBottom = 20;
            this.MarginRight = 20;
            this.MarginTop = 20;
            // Paper size and orientation are stored as raw codes; nothing here checks their range.
            this.PrintPaperSize = 9;
            this.PrintOrientation = 1;
            this.BlockWidth = 140;
        }

        /// <summary>
        ///     Freetext to be printed as page header 
        /// </summary>
        public string PageHeader
        {
            get;
            set;
        }
        /// <summary>
        ///     Freetext to be printed as page footer 
        /// </summary>
        public string PageFooter
        {
            get;
            set;
        }
        /// <summary>
        ///     Margin-left when printing
        /// </summary>
        [XmlAttribute]
        public int MarginLeft
        {
            get;
            set;
        }
        /// <summary>
        ///     Margin-right when printing
        /// </summary>
        [XmlAttribute]
        public int MarginRight
        {
            get;
            set;
        }
        /// <summary>
        ///     Margin-top when printing
        /// </summary>
        [XmlAttribute]
        public int MarginTop
        {
            get;
            set;

        }
        /// <summary>
        ///     Margin-bottom when printing
        /// </summary>
        [XmlAttribute]
        public int MarginBottom
        {
            get;
            set;
        }
        /// <summary>
        ///     Paper size when printing
        /// </summary>
        [XmlAttribute]
        public short PrintPaperSize
        {
            get;
            set;
        }
        /// <summary>
        ///     Orientation of page when printing
        /// </summary>
        [XmlAttribute]
        public short PrintOrientation
        {
            get;
            set;
        }
        /// <summary>
        ///     Last used drag rectangle
        /// </summary>
        [XmlElement]
        public Rect DragRect
        {
            get;
            set;
        }
        /// <summary>
        ///     Last used drag point offset
        /// </summary>
        [XmlElement]
        public Point DragOffset
        {
            get;
            set;
        }
        
        /// <summary>
        ///     Width of script blocks
        /// </summary>
        [XmlElement]
        public int BlockWidth
        {
            get;
            set;
        }

        /// <summary>
        /// Shallow copy: DragRect and DragOffset are shared with the original if they are reference
        /// types, so mutating one changes both.
        /// </summary>
        public ScriptGuiData Clone()
        {
            return this.MemberwiseClone() as ScriptGuiData;
        }
    }
}
