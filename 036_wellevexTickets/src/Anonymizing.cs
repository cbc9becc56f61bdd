namespace wellevex.EMail
{
    /// <summary>
    /// Hides the right end of personal data (addresses, numbers, names) for the ticket services' Anonymize.
    /// </summary>
    public static class Anonymizing
    {
        /// <summary>
        /// Replaces the last numberOfCharsToHide characters with '*'; a longer count hides the whole text.
        /// </summary>
        public static string AnonymizeRight(this string text, short numberOfCharsToHide)
        {
            if (string.IsNullOrEmpty(text) || numberOfCharsToHide <= 0)
                return text;
            int keep = System.Math.Max(0, text.Length - numberOfCharsToHide);
            return text.Substring(0, keep) + new string('*', text.Length - keep);
        }
    }
}
