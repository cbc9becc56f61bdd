using IpPbx.Script.Model.Components.Parameters;
using System;
using System.Linq;
using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components
{
    [Serializable]
    public class FunctionDeclaration
    {
        public FunctionDeclaration()
        {
            ParamList = new Params();
            Name = string.Empty;
            Desc = string.Empty;
            RetType = EParamType.eUnknown;
            SetGet = string.Empty;
            Hidden = false;
        }

        [XmlAttribute]
        public string Name { get; set; }

        /// <summary>
        /// The angle-bracketed description is shown in selection lists.
        /// </summary>
        [XmlIgnore]
        public string SelectionListName
        {
            get
            {
                return $"<<{this.Desc}>>";
            }
        }

        public string Desc { get; set; }

        [XmlAttribute]
        public EParamType RetType { get; set; }

        [XmlAttribute]
        public string SetGet { get; set; }

        /// <summary>
        /// Hidden is used to mark function declarations, that should not appear in Selection list user visible.
        /// </summary>
        [XmlAttribute]
        public bool Hidden { get; set; }

        [XmlElement("Param")]
        public Params ParamList { get; set; }

        /// <summary>
        /// Built from Name with a leading '='.
        /// </summary>
        [XmlIgnore]
        public string ReferenceName { get { return $"={Name}"; } }

        /// <summary>
        /// Assumes Name ends with two characters such as "()"; a Name shorter than two characters
        /// throws, e.g. "Foo()" with parameters a and b gives "Foo(a, b)".
        /// </summary>
        [XmlIgnore]
        public string FunctionSignature { get => $"{Name.Substring(0, Name.Length - 2)}({string.Join(", ", ParamList.Select(x => x.Name))})"; } /*The substring has been applied to get rid of the "()"-part when the function name is determined*/
    }
}
