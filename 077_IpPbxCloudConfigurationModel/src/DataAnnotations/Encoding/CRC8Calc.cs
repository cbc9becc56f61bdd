/*
 * Computes a table-driven, MSB-first CRC-8 that starts from zero and has no final XOR. The
 * constructor builds the 256-entry table from the chosen polynomial, and Checksum folds each input
 * byte through that table.
 */
using System;

namespace IpPbx.Cloud.Configuration.Model.DataAnnotations.Encoding
{
    public class CRC8Calc
    {
        private byte[] table = new byte[256];

        public CRC8Calc(CRC8_POLY polynomial)
        {
            this.table = GenerateTable(polynomial);
        }

        public byte Checksum(params byte[] val)
        {
            if(val == null)
            {
                throw new ArgumentNullException("val");
            }
            byte checkSum = 0;
            foreach (byte b in val)
            {
                // XORs the byte into the running CRC and looks the result up in the table; an
                // empty input returns 0.
                checkSum = this.table[checkSum ^ b];
            }
            return checkSum;
        }

        /// <summary>
        /// A replacement table must hold 256 entries, because Checksum indexes it with any byte
        /// value up to 255.
        /// </summary>
        public byte[] Table
        {
            get { return this.table; }
            set { this.table = value; }
        }

        public byte[] GenerateTable(CRC8_POLY polynomial)
        {
            byte[] csTable = new byte[256];
            for (int i = 0; i < 256; ++i)
            {
                int curByte = i;
                for (int j = 0; j < 8; ++j)
                {
                    // If the top bit is set, the value is shifted and XORed with the polynomial;
                    // otherwise it is only shifted, one input bit per step.
                    if ((curByte & 0x80) != 0)
                    {
                        curByte = (curByte << 1) ^ (int)polynomial;
                    }
                    else
                    {
                        curByte <<= 1;
                    }
                }
                // The cast drops the bits shifted past the eighth, leaving the 8-bit remainder for
                // this byte value.
                csTable[i] = (byte)curByte;
            }
            return csTable;
        } 
    } 
}
