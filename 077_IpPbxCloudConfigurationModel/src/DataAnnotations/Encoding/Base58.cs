/*
 * Converts bytes to and from base-58 text, writing each leading zero byte as '1', and builds and
 * checks deployment pins made of random bytes followed by a CRC-8 checksum byte.
 * GenerateDeploymentPin produces strings that CeckCrc8 accepts, because both compute the checksum
 * with the CCITT table over every byte except the last.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Numerics;
using System.Text;
using System.Security.Cryptography;

namespace IpPbx.Cloud.Configuration.Model.DataAnnotations.Encoding
{
    public class Base58
    {
        private const string Alphabet = "123456789ABCDEFGHJKLMNPQRSTUVWXYZabcdefghijkmnopqrstuvwxyz";

        /// <summary>
        /// Reads the string as a big-endian base-58 number. A character outside the alphabet throws
        /// a FormatException.
        /// </summary>
        private static BigInteger _DecodeBase58(string base58)
        {
            var bi = (BigInteger) 0;
            var mul = (BigInteger) 1;
            // Walks from the last character, so the multiplier grows by 58 at each step; "21"
            // gives 0*1 + 1*58 = 58.
            for (int i=base58.Length - 1; i >= 0; i--)
            {
                int digit = Alphabet.IndexOf(base58[i]);
                if (digit < 0)
                {
                    throw new FormatException("Invalid Base58 character.");
                }
                bi += mul * digit;
                mul *= Alphabet.Length;
            }
            return bi;
        }

        public static string Encode(byte[] bytes)
        {
            var bi = (BigInteger) 0;
            for (int i=0; i < bytes.Length; i++)
            {
                // Reads the bytes as one big-endian number; {0x01, 0x00} gives 256.
                bi = bi*256 + bytes[i];
            }
            var base58 = "";

            // Repeated division by 58 yields the digits from least significant up; 256 = 4*58 + 24
            // gives indexes 4 and 24, which is "5R".
            while (bi > 0)
            {
                int idx = (int)(bi%58);
                bi /= 58;

                base58 = Alphabet[idx] + base58;
            }

            // prepend zeroes
            int zeros = bytes.TakeWhile(x => x == 0).Count();
            // A zero value leaves the loop above empty, so {0, 0} still encodes to "11".
            base58 = base58.PadLeft(zeros + base58.Length, '1');

            return base58;
        }

        public static string GenerateDeploymentPin(int numberOfCharacters)
        {
            using (var rnd = new RNGCryptoServiceProvider())
            {
                string encoded = string.Empty;
                // figure out number of bytes that needed to create the encoding result
                int numberOfBytes = numberOfCharacters * 2 / 3 - 1;
                // For very short pins the integer formula goes below one (1*2/3-1 = -1), so at
                // least one random byte is used; for 11 characters it gives 6 bytes.
                if (numberOfBytes < 1)
                {
                    numberOfBytes = 1;
                }
                // Random leading bytes change the encoded length, so the loop draws fresh bytes
                // until the length is exactly right.
                while (encoded.Length != numberOfCharacters)
                {
                    var bytes = new byte[numberOfBytes];
                    rnd.GetBytes(bytes);
                    // The checksum covers only the random bytes and is appended as the last byte,
                    // which is the byte CeckCrc8 compares.
                    var crc8 = new CRC8Calc(CRC8_POLY.CRC8_CCITT);
                    byte cs = crc8.Checksum(bytes);
                    encoded = Encode((new List<byte>(bytes) { cs }).ToArray());
                    // If the result is two or more characters short, one byte is added; if it is
                    // too long, one is removed; if it is exactly one short, the loop retries with
                    // the same count, because another random draw may land on the right length.
                    if (encoded.Length + 1 < numberOfCharacters)
                    {
                        ++numberOfBytes;
                    }
                    else
                    {
                        if (encoded.Length > numberOfCharacters)
                        {
                            --numberOfBytes;
                        }
                    }
                }
                return encoded;
            }
        }

        public static byte[] Decode(string encodedText)
        {
            // Leading '1's stand for zero bytes that the numeric value cannot hold, so they are
            // counted and restored below.
            int leadingZeros = encodedText.ToCharArray().TakeWhile(x => x == '1').Count();
            // ToByteArray is little-endian and may add a 0x00 sign byte; reversing and skipping
            // zeros gives plain big-endian bytes, so 255 becomes {0xFF, 0x00}, then {0x00, 0xFF},
            // then {0xFF}.
            var bytes = _DecodeBase58(encodedText).ToByteArray().Reverse().SkipWhile(x => x == 0).ToList();
            for(int i = 0; i < leadingZeros; i++)
            {
                bytes.Insert(0, 0);
            }
            return bytes.ToArray();
        }

        public static bool CeckCrc8(string encodedText)
        {
            var bytes = Decode(encodedText);
            // A pin needs at least one data byte plus the checksum byte.
            if(bytes.Length <= 1)
            {
                return false;
            }
            var crc8 = new CRC8Calc(CRC8_POLY.CRC8_CCITT);
            // Recomputes the checksum over every byte except the last and compares it with the
            // last byte.
            byte cs = crc8.Checksum(bytes.Take(bytes.Length -1).ToArray());
            return cs == bytes.Last<byte>();
        }
    }
}
