namespace DataModel.Extensions
{
    public static class StringExtensions
    {
        /// <summary>
        /// First letter upper case, the rest lower case, e.g. "NOVÁK" gives "Novák".
        /// </summary>
        public static string Capitalize(this string text)
        {
            if (string.IsNullOrEmpty(text))
            {
                return text;
            }

            return char.ToUpper(text[0]) + text[1..].ToLower();
        }

        /// <summary>
        /// The first length characters, or the whole text when it is shorter.
        /// </summary>
        public static string Start(this string text, int length)
        {
            return text.Length > length ? text[..length] : text;
        }
    }
}
