/*
 * Provides string helpers: lowercasing and trimming, random codes built from GUID text or from
 * cryptographically random letters, and stripping listed control characters from session point
 * names.
 */
using System.Security.Cryptography;
using System.Text;

namespace ralrero.common.Helpers
{
    public static class StringExtenstions
    {
        public static string NormalizeString(this string str)
        {
            // ToLower uses the current culture, and a null string throws.
            return str.ToLower().Trim();
        }
        public static string GenerateCode()
        {
            // The result is the 32 hex digits of a new GUID with its dashes stripped.
            return new string(Guid.NewGuid().ToString().Replace("-", "").ToArray());
        }
        public static string GenerateCodeWithDash(int length = 36)
        {
            // This takes the first length characters of the dashed 36-character GUID text, so any
            // larger length still yields 36 characters.
            return new string(Guid.NewGuid().ToString().Take(length).ToArray());
        }
        public static string GenerateCode(int length)
        {
            // A dashless GUID has only 32 characters, so the GUID path is used only up to 25.
            // Above that, RandomString supplies lowercase letters instead; for example, length 40
            // gives 40 letters from a to z.
            if (length <= 25)
            {
                return new string(Guid.NewGuid().ToString().Replace("-", "").Take(length).ToArray());
            }
            else
            {
                return RandomString(length, true);
            }
        }
        public static string RandomString(int size, bool lowerCase = false)
        {
            var builder = new StringBuilder(size);
            char offset = lowerCase ? 'a' : 'A';
            for (var i = 0; i < size; i++)
            {
                // The upper bound of GetInt32 is exclusive, so each character is one of the 26
                // letters starting at offset.
                var @char = (char)RandomNumberGenerator.GetInt32(offset, offset + 26);
                builder.Append(@char);
            }
            return lowerCase ? builder.ToString().ToLower() : builder.ToString();
        }
        public static string GenerateCode(int lenght, string format)
        {
            // format picks the GUID layout, for example "N" with no dashes, and the result can be
            // no longer than the formatted text once its dashes are removed.
            return new string(Guid.NewGuid().ToString(format).Replace("-", "").Take(lenght).ToArray());
        }

        public static string CheckSessionPointsCharacters(this string pointName)
        {
            // A null or empty name returns an empty string instead of throwing.
            if (string.IsNullOrEmpty(pointName))
            {
                return string.Empty;
            }
            var listStringReplace = NormalizeLetters();

            foreach (var item in listStringReplace)
            {
                var (key, value) = item;
                pointName = pointName.Replace(key, value);
            }

            return pointName;
        }

        /// <summary>
        /// The table holds a single entry, which removes the vertical tab character (code 11).
        /// </summary>
        private static Dictionary<string, string> NormalizeLetters() =>
                    new()
                    {
                        {char.ConvertFromUtf32(11), "" },
                    };

    }
}
