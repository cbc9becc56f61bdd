/*
 * XML-serializable text note with a background colour and a rectangle: BackColor is written as an
 * attribute and Rect as an element. Clone gives the copy its own Rect.
 */
using System;
using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components
{
    public class Memo
    {
        public Memo()
        {
            Text = String.Empty;
            BackColor = 0;
            Rect = new Rect();
        }


        #region Properties

        public string Text { get; set; }

        [XmlAttribute]
        public int BackColor { get; set; }

        [XmlElement]
        public Rect Rect { get; set; }

        public Memo Clone()
        {
            var clon = MemberwiseClone() as Memo;
            // Without this line the copy would share the Rect instance with the original, and
            // changes to one would show in the other.
            clon.Rect = Rect.Clone();
            return clon;
        }

        #endregion
    }
}
