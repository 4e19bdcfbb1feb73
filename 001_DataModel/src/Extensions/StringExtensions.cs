using System.Globalization;
using System.Text;

namespace DataModel.Extensions
{
    public static class StringExtensions
    {
        private static readonly CultureInfo Czech = CultureInfo.GetCultureInfo("cs-CZ");

        /// <summary>
        /// Each word (parted by a space or a hyphen) begins with a capital and goes on in small letters: "NOVÁK-SVOBODA" gives
        /// "Novák-Svoboda".
        /// </summary>
        public static string Capitalize(this string? value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return string.Empty;
            }

            var result = new StringBuilder(value.Length);
            var wordStart = true;
            foreach (var c in value)
            {
                result.Append(wordStart ? char.ToUpper(c, Czech) : char.ToLower(c, Czech));
                wordStart = c is ' ' or '-';
            }

            return result.ToString();
        }

        /// <summary>
        /// The first length characters, or the whole text when it is shorter.
        /// </summary>
        public static string Start(this string? value, int length)
        {
            if (string.IsNullOrEmpty(value))
            {
                return string.Empty;
            }

            return value.Length <= length ? value : value[..length];
        }
    }
}
