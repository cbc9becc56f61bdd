using System;
using System.Text.RegularExpressions;

namespace wellevex.Tickets
{
    public static class TicketIDHelpers
    {
        /// <summary>
        /// Returns -1 when no ticket tag is configured; the tag is used as a case-insensitive
        /// regular expression.
        /// </summary>
        public static int GetTicketIdFromString(this string Text)
        {
            if (!string.IsNullOrEmpty(Settings.TicketTAG))
            {
                Regex Regex = new Regex(Settings.TicketTAG, RegexOptions.IgnoreCase);
                var Match = Regex.Match(Text);

                // Digits are read only after the first tag match; without a match, -1 is returned.
                if(Match.Length > 0)
                {
                    string ToConvert = Text.Substring(Match.Index + Match.Length);
                    return GetIdFromString(ToConvert);
                } else
                {
                    return -1;
                }
            }
            else
                return -1;
        }
        /// <summary>
        /// Reads the first run of digits in the text, skipping commas inside it, and parses it as one
        /// number; later digits are not joined to it. Example: "A1,2-b3" gives 12.
        /// </summary>
        private static int GetIdFromString(string Text)
        {
            if (!string.IsNullOrEmpty(Text))
            {
                string strResult = string.Empty;
                char character = '\0';
                foreach (char c in Text)
                {
                    character = c;
                    int Convert = 0;
                    if (int.TryParse(character.ToString(), out Convert))
                    {
                        strResult += character.ToString();
                    }
                    else if (strResult.Length > 0 && character != ',')
                        break;
                }

                int Result = -1;
                // Returns -1 when there are no digits or the digit string overflows int.
                if (int.TryParse(strResult, out Result))
                {
                    return Result;
                }
                else
                    return -1;
            }
            else return -1;
        }
    }
}
