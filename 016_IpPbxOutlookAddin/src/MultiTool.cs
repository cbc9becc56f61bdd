namespace IpPbxOutlookAddin
{
    using System;
    using System.Drawing;
    using System.Linq;
    using System.Text;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;

    /// <summary>Helpers of the add-in: its icons, mail header decoding and the screen check for saved positions.</summary>
    public static class MultiTool
    {
        public static Icon ApplicationIcon => new Icon(Properties.Resources.PhoneDialer, 32, 32);
        public static Icon SmallApplicationIcon => new Icon(Properties.Resources.PhoneDialer, 16, 16);
        public static Icon ApplicationIcon2007 => new Icon(Properties.Resources.phone, 32, 32);
        public static Icon SmallApplicationIcon2007 => new Icon(Properties.Resources.phone, 16, 16);

        private static readonly Regex EncodedWord = new Regex(@"=\?([^?]+)\?([BbQq])\?([^?]*)\?=(\s+(?==\?))?");

        /// <summary>Decodes the encoded words of a mail header value (RFC 2047, "=?charset?B|Q?text?="); other text stays.</summary>
        public static string DecodeMailHeaderString(string value)
        {
            if (string.IsNullOrEmpty(value)) return value;
            return EncodedWord.Replace(value, m =>
            {
                try
                {
                    var encoding = Encoding.GetEncoding(m.Groups[1].Value.Split('*')[0]);
                    var text = m.Groups[3].Value;
                    if (char.ToUpperInvariant(m.Groups[2].Value[0]) == 'B') return encoding.GetString(Convert.FromBase64String(text));
                    var bytes = new System.Collections.Generic.List<byte>();
                    for (int i = 0; i < text.Length; i++)
                    {
                        if (text[i] == '_') bytes.Add((byte)' ');
                        else if (text[i] == '=' && i + 2 < text.Length) { bytes.Add(Convert.ToByte(text.Substring(i + 1, 2), 16)); i += 2; }
                        else bytes.Add((byte)text[i]);
                    }
                    return encoding.GetString(bytes.ToArray());
                }
                catch (Exception e) when (e is ArgumentException || e is FormatException)
                {
                    return m.Value;
                }
            });
        }

        /// <summary>Whether a form placed at x, y would show its top left corner on one of the screens.</summary>
        public static bool IsFormVisible(Form form, int x, int y)
        {
            return Screen.AllScreens.Any(s => s.WorkingArea.Contains(x, y));
        }
    }
}
