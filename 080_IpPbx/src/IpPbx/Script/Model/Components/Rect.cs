/*
 * Plain XML-serializable geometry: Point holds two integer coordinates, and Rect holds two Points
 * serialized as P1 and P2 elements.
 */
using System.Xml.Serialization;

namespace IpPbx.Script.Model.Components
{
    public class Point
    {
        [XmlAttribute]
        public int XPos { get; set; }

        [XmlAttribute]
        public int YPos { get; set; }

        public Point Clone()
        {
            return MemberwiseClone() as Point;
        }
    }

    public class Rect
    {
        public Rect()
        {
            TopLeft = new Point();
            BottomRight = new Point();
        }

        [XmlElement("P1")]
        public Point TopLeft { get; set; }

        [XmlElement("P2")]
        public Point BottomRight { get; set; }

        public Rect Clone()
        {
            // MemberwiseClone copies references, so the copy shares its TopLeft and BottomRight
            // Point objects with the original.
            return MemberwiseClone() as Rect;
        }
    }
}
