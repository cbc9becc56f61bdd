/*
 * Turns arbitrary text into a file name by replacing or dropping spaces, hyphens and the
 * characters the platform forbids in file names. The set of characters to remove is built on the
 * first call and cached in a static field.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;

namespace IpPbx.Script.Model
{
    public class Helper
    {
        /// <summary>
        /// Left null until the first call fills it, then reused by later calls.
        /// </summary>
        private static char[] _invalids;

        internal static string MakeValidFileName(string text, char? replacement = '_', bool fancy = true)
        {
            StringBuilder sb = new StringBuilder(text.Length);
            if (_invalids == null)
            {
                var list = new[] { ' ', '-' }.ToList();
                list.AddRange(Path.GetInvalidFileNameChars());
                _invalids = list.ToArray();
            }
            bool changed = false;
          
            for (var i = 0; i < text.Length; i++)
            {
                char c = text[i];
                if (_invalids.Contains(c))
                {
                    changed = true;
                    // A null replacement removes invalid characters instead of substituting them.
                    // For example, "a b" becomes "ab".
                    char repl = replacement ?? '\0';
                    if (fancy)
                    {
                        // With fancy on, double quotes and slashes become look-alike typographic
                        // characters, even when replacement is null.
                        if (c == '"') repl = '”';
                        else if (c == '\'') repl = '’';
                        else if (c == '/') repl = '⁄';
                    }
                    if (repl != '\0')
                        sb.Append(repl);
                }
                else
                {
                    sb.Append(c);
                }
            }

            // Empty input, or input whose every character was dropped, yields "_", so the result
            // is never empty.
            if (sb.Length == 0)
                return "_";

            // Returns the original string when nothing matched. For example, "report" stays as it
            // is, while "a b-c" becomes "a_b_c".
            if (!changed)
                return text;

            return sb.ToString();
        }
    }

    public class ScriptDeclaration
    {

    }
}
