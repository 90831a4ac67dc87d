/*
 * Adds a string extension that MD5-hashes the input's ASCII bytes and returns the 16-byte digest
 * as 32 uppercase hex characters.
 */
using System.Security.Cryptography;

namespace ralrero.common.Extensions
{
    public static class HashExtensions
    {
        public static string CreateMD5(this string input)
        {
            // Use input string to calculate MD5 hash
            using MD5 md5 = MD5.Create();
            byte[] inputBytes = System.Text.Encoding.ASCII.GetBytes(input);
            byte[] hashBytes = md5.ComputeHash(inputBytes);
            
            return Convert.ToHexString(hashBytes);
        }
    }
}
