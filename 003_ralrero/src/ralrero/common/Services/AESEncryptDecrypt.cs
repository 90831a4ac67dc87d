/*
 * Encrypts and decrypts strings and streams with AES, choosing one of four configured key/IV
 * pairs: general, URL, camera or vMix. The string methods pass the whole input through Transform
 * in a single TransformFinalBlock call. The stream methods instead wrap the caller's stream in a
 * CryptoStream. Integration passwords always use standard Base64, whatever pair is chosen.
 */
using ralrero.common.Configs;
using ralrero.common.Services.Interface;
using Microsoft.Extensions.Options;
using System.Security.Cryptography;
using System.Text;

namespace ralrero.common.Services
{
    /// <summary>
    /// AES (CBC, PKCS7) with the key/IV pairs of AesEncryptDecryptConfigs, given as UTF-8 text
    /// (32 characters for the key, 16 for the IV). Text goes out as Base64, URL-safe Base64 for
    /// the Url pair.
    /// </summary>
    public class AESEncryptDecrypt : IAESEncryptDecrypt
    {
        private readonly AesEncryptDecryptConfigs _configs;

        public AESEncryptDecrypt(IOptions<AesEncryptDecryptConfigs> configs)
        {
            _configs = configs.Value;
        }

        public string Encrypt(string elem, bool url)
        {
            var cipher = Transform(Encoding.UTF8.GetBytes(elem), url ? _configs.AES_Key_Url : _configs.AES_Key, url ? _configs.AES_IV_Url : _configs.AES_IV, true);
            return url ? Base64UrlEncode(cipher) : Convert.ToBase64String(cipher);
        }

        public string Decrypt(string elem, bool url)
        {
            var cipher = url ? Base64UrlDecode(elem) : Convert.FromBase64String(elem);
            return Encoding.UTF8.GetString(Transform(cipher, url ? _configs.AES_Key_Url : _configs.AES_Key, url ? _configs.AES_IV_Url : _configs.AES_IV, false));
        }

        public Stream DecryptStream(Stream cipherStream, bool url)
        {
            // The caller reads plain text from the returned stream and must dispose it; by default
            // disposing a CryptoStream also disposes cipherStream.
            var aes = CreateAes(url ? _configs.AES_Key_Url : _configs.AES_Key, url ? _configs.AES_IV_Url : _configs.AES_IV);
            return new CryptoStream(cipherStream, aes.CreateDecryptor(), CryptoStreamMode.Read);
        }

        public CryptoStream EncryptStream(Stream elem, bool url)
        {
            var aes = CreateAes(url ? _configs.AES_Key_Url : _configs.AES_Key, url ? _configs.AES_IV_Url : _configs.AES_IV);
            // Plain text written here lands encrypted in elem; the final padded block is written
            // only when the stream is flushed with FlushFinalBlock or disposed.
            return new CryptoStream(elem, aes.CreateEncryptor(), CryptoStreamMode.Write);
        }

        /// <summary>
        /// vmix false selects the camera pair.
        /// </summary>
        public string EncryptIntegrationPass(string elem, bool vmix = false)
        {
            return Convert.ToBase64String(Transform(Encoding.UTF8.GetBytes(elem), vmix ? _configs.AES_Key_Vmix : _configs.AES_Key_Cam, vmix ? _configs.AES_IV_Vmix : _configs.AES_IV_Cam, true));
        }

        public string DecryptIntegrationPass(string elem, bool vmix = false)
        {
            return Encoding.UTF8.GetString(Transform(Convert.FromBase64String(elem), vmix ? _configs.AES_Key_Vmix : _configs.AES_Key_Cam, vmix ? _configs.AES_IV_Vmix : _configs.AES_IV_Cam, false));
        }

        private static Aes CreateAes(string key, string iv)
        {
            var aes = Aes.Create();
            // The key must come to 16, 24 or 32 bytes and the IV to 16, or the setters throw;
            // non-ASCII characters take more than one UTF-8 byte, so the character count alone
            // does not decide this.
            aes.Key = Encoding.UTF8.GetBytes(key);
            aes.IV = Encoding.UTF8.GetBytes(iv);
            return aes;
        }

        private static byte[] Transform(byte[] data, string key, string iv, bool encrypt)
        {
            using var aes = CreateAes(key, iv);
            using var transform = encrypt ? aes.CreateEncryptor() : aes.CreateDecryptor();
            // Aes defaults to CBC with PKCS7 padding, so 5 plain bytes give 16 cipher bytes and
            // exactly 16 plain bytes give 32.
            return transform.TransformFinalBlock(data, 0, data.Length);
        }

        private static string Base64UrlEncode(byte[] data)
        {
            // Padding is dropped and the two unsafe characters swapped, so "ab+/==" becomes
            // "ab-_".
            return Convert.ToBase64String(data).TrimEnd('=').Replace('+', '-').Replace('/', '_');
        }

        private static byte[] Base64UrlDecode(string text)
        {
            var base64 = text.Replace('-', '+').Replace('_', '/');
            // Restores the stripped padding: a 22-character text gets (4 - 22 % 4) % 4 = 2 '='
            // characters for 24, and a 24-character text gets (4 - 0) % 4 = 0.
            return Convert.FromBase64String(base64.PadRight(base64.Length + (4 - base64.Length % 4) % 4, '='));
        }
    }
}
