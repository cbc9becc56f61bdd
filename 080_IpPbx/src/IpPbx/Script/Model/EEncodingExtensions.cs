/*
 * Maps the EEncoding choice to the matching .NET Encoding instance. UTF8 is returned both for
 * EEncoding.UTF8 and for any value not listed, so an unknown setting never yields null.
 */
using System.Text;

namespace IpPbx.Script.Model
{
    static class EEncodingExtensions
    {
        public static Encoding ToEncoding(this EEncoding encoding)
        {
            switch (encoding)
            {
                case EEncoding.Unicode:
                    return Encoding.Unicode;
                case EEncoding.BigEndianUnicode:
                    return Encoding.BigEndianUnicode;
                case EEncoding.UTF32:
                    return Encoding.UTF32;
                case EEncoding.UTF7:
                    return Encoding.UTF7;
                case EEncoding.UTF8:
                    return Encoding.UTF8;
                default:
                    return Encoding.UTF8;
            }
        }
        
    }
}
