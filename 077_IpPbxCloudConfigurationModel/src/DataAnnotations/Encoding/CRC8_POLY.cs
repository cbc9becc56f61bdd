/*
 * Named CRC-8 generator polynomials, each stored as its low eight bits with the x8 term left
 * implied.
 */
using IpPbx.Cloud.Configuration.Model.DataAnnotations.Encoding;
using System.ComponentModel.DataAnnotations;
using System.Text;
namespace IpPbx.Cloud.Configuration.Model.DataAnnotations.Encoding
{
    public enum CRC8_POLY
    {
        /// <summary>
        /// For example, 0xD5 is binary 11010101, which gives x7+x6+x4+x2+x0.
        /// </summary>
        CRC8 = 0xD5,           // x8+x7+x6+x4+x2+x0
        CRC8_CCITT = 0x07,     // x8+x2+x1+x0
        CRC8_DALLAS_MAXIM = 0x31,  // x8+x5+x4+x0
        CRC8_SAE_J1850 = 0x1D, // x8+x4+x3+x2+x0
        CRC_8_WCDMA = 0x9B  // x8+x7+x4+x3+x1+x0
    }
}
