/*
 * Builds and checks public link tokens that hide a code among generated characters and the MD5 hex
 * digest of start, salt and code. createPublicLink interleaves a generated string with the digest,
 * then interleaves that result with the code. checkPublicLink picks the same positions back out
 * and recomputes the digest. Any exception is logged and turns into an empty string.
 */
using ralrero.common.Helpers.Interfaces;
using Microsoft.Extensions.Logging;
using System.Text;
using System.Security.Cryptography;

namespace ralrero.common.Helpers;
public class CombinePublicLink : ICombinePublicLink
{
    private readonly ILogger<CombinePublicLink> _logger;

    public CombinePublicLink(ILogger<CombinePublicLink> logger)
    {
        this._logger = logger;
    }

    // walidacja linku
    public string checkPublicLink(string code, string start, string salt)
    {
        try
        {
            var part1 = code.Substring(0, 30);

            var part2_odd = new string(part1.Where((c, i) => i % 2 == 0).ToArray());
            var part2_even = new string(part1.Where((c, i) => i % 2 != 0).ToArray());

            // Joining the even-index characters to the tail restores the stream made by the first
            // combineLinkPart call.
            string sredni_odd = part2_odd + code.Substring(30);
            string sredni_even = new string(sredni_odd.Where((c, i) => i % 2 != 0).ToArray());

            var hash = string.Empty;

            using (MD5 md5 = MD5.Create())
            {
                var pom_check = start + salt + part2_even;
                var _data = Encoding.UTF8.GetBytes(pom_check);
                hash = BitConverter.ToString(md5.ComputeHash(_data))
                    .ToLower().Replace("-", "");
            }


            if (hash != sredni_even)
                return string.Empty;

            return part2_even;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex.Message);
            return string.Empty;
        }

    }

    // tworzenie linku
    public string createPublicLink(string code, string salt, string start)
    {
        try
        {
            var hash = string.Empty;

            var first_part = StringExtenstions.GenerateCode();

            using (MD5 md5 = MD5.Create())
            {
                var data = Encoding.UTF8.GetBytes(start + salt + code);
                hash = BitConverter.ToString(md5.ComputeHash(data))
                    .ToLower().Replace("-", "");
            }

            var odd_temp = combineLinkPart(first_part, hash);

            return combineLinkPart(odd_temp, code);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex.Message);
            return string.Empty;
        }
    }

    /// <summary>
    /// Interleaves two strings and appends the longer one's remainder, so "abc" and "12" give
    /// "a1b2c".
    /// </summary>
    private string combineLinkPart(string s1, string s2)
    {
        try
        {
            var shorterLength = Math.Min(s1.Length, s2.Length);

            var zip = s1.Zip(s2, (a, b) => new[] { a, b }).SelectMany(c => c);

            return string.Concat(zip) + s1.Substring(shorterLength) + s2.Substring(shorterLength);

        }
        catch (Exception)
        {
            return string.Empty;
        }
    }
}
