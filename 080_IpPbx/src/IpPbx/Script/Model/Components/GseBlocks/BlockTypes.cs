using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.Script.Model.Components.GseBlocks
{
    [Serializable]
    public class BlockTypes : List<BlockType>
    {
        public BlockTypes()
        {

        }
        internal BlockTypes(IEnumerable<BlockType> list)
            : base(list)
        {

        }

        /// <summary>
        /// Gets Blocktype by ID
        /// </summary>
        /// <param name="eType">ID</param>
        /// <returns>BlockType or NULL</returns>
        public BlockType GetBlockType(EBlockType eType)
        {
            // Returns the first match when several entries share a type, and null when none does.
            return this.FirstOrDefault(x => x.Type == eType);
        }
    }

    [Serializable]
    public class Output
    {
        public Output()
        {
            this.Visible = false;
            this.Used = false;
            this.AutoLinkImage = -1;
            this.DestinationBlockId = -1;
            this.Caption = String.Empty;
            this.Image = -1;
            this.OutMapping = String.Empty;
            // Starts as an empty list so IsLocked can call Any() without a null check.
            this.UnlockedParamNameList = new List<string>();
            this.Disconnect = false;
            this.Optional = false;
        }

        /// <summary>
        /// Outputbezeichnung (Im Diagramm)
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string Caption { get; set; }

        /// <summary>
        /// Caption (im Autolink)
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string AutoLinkCaption { get; set; }

        /// <summary>
        /// Bilder
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public int Image { get; set; }

        /// <summary>
        /// Bilder (im Autolink)
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public int AutoLinkImage { get; set; }

        /// <summary>
        /// Überladen der Default-Rückgabemethodstypen
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string OutMapping { get; set; }

        [System.Xml.Serialization.XmlAttribute]
        public string DependingParameterName { get; set; }

        /// <summary>
        /// Ziel-BlockID
        /// </summary>
        [System.Xml.Serialization.XmlElement]
        public int DestinationBlockId { get; set; }

        /// <summary>
        /// Output-Sichtbarkeit
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public bool Visible { get; set; }

        /// <summary>
        /// Output-Benutzung
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public bool Used { get; set; }

        /// <summary>
        /// Disconnect
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public bool Disconnect { get; set; }

        /// <summary>
        /// Optional Output
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public bool Optional { get; set; }

        /// <summary>
        /// Prüft ob Output im Block gesperrt ist 
        /// </summary>
        /// <param name="parameterList">Liste der Parameter im Block</param>
        /// <returns>true bei gesperrtem Output</returns>
        /// <remarks>
        /// <para>
        /// Prüft ob der Output durch einen Parameter im Block geforderten Input gesperrt ist
        /// <list type="number">
        /// <item><description>Prüft ob Sperrung durch nur einen Parameter geschieht, dann wird dieser auf OutputLockedValue überprüft.</description></item>
        /// <item><description>Prüft ob Sperrung durch mehrere Parameter geschieht, wenn mindestens einer in OutputLockedValue true steht wird false zurückgegeben.</description></item>
        /// </list>
        /// </para>
        /// </remarks>
        public bool IsLocked(Parameters.Params parameterList)
        {
            // A non-empty LockedParamName takes precedence; UnlockedParamNameList is then not
            // consulted at all.
            if (!String.IsNullOrEmpty(this.LockedParamName))
            {
                Parameters.Param param = parameterList.FindParam(this.LockedParamName);
                // A locking parameter that is not present in the block leaves the output unlocked.
                if (param == null)
                    return false;

                return param.OutputLockedValue;
            }
            else if (this.UnlockedParamNameList.Any())
            {
                // Any one listed parameter with OutputLockedValue set unlocks the output, so the
                // result is the inverse of the single-parameter case.
                foreach (string paramName in this.UnlockedParamNameList)
                {
                    // Empty names are skipped rather than looked up.
                    if (String.IsNullOrEmpty(paramName))
                        continue;

                    Parameters.Param param = parameterList.FindParam(paramName);
                    if (param != null && param.OutputLockedValue)
                        return false;
                }


                // No listed parameter was found with OutputLockedValue set, so the output stays
                // locked; a list holding only empty names also ends here.
                return true;
            }

            // With neither a locking name nor any unlocking names, the output is never locked.
            return false;
        }

        /// <summary>
        /// Gesperrt durch Parameter
        /// </summary>
        [System.Xml.Serialization.XmlAttribute]
        public string LockedParamName { get; set; }

        /// <summary>
        /// Entsperrt durch Parameter
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public string UnlockedParamName
        {
            set
            {
                // Setting this replaces the whole list with a single entry, so earlier names are
                // dropped; a null value yields a one-element list holding null.
                this.UnlockedParamNameList = new string[] { value }.ToList();
            }
        }

        /// <summary>
        /// Entsperrt durch Parameter
        /// </summary>
        /// <remarks>
        /// <para>
        /// Entsperrt den Output wenn ein Parameter den OutputLockedValue gesetzt hat.
        /// </para>
        /// </remarks>
        [System.Xml.Serialization.XmlElement("UnlockedParamName")]
        public List<string> UnlockedParamNameList { get; set; }

        public virtual Output Clone()
        {
            // Shallow copy: the clone shares UnlockedParamNameList with the source, so adding a
            // name to one adds it to both.
            return this.MemberwiseClone() as Output;
        }
    }
}
