/*
 * Declares AES encryption and decryption of strings and streams, each taking a url flag, plus a
 * pair for integration passwords with an optional vmix flag that defaults to false.
 */
using System.Security.Cryptography;

namespace ralrero.common.Services.Interface
{
    public interface IAESEncryptDecrypt
    {
        string Encrypt(string elem, bool url);
        string Decrypt(string elem, bool url);
        Stream DecryptStream(Stream cipherStream, bool url);
        CryptoStream EncryptStream(Stream elem, bool url);

        string EncryptIntegrationPass(string elem, bool vmix = false);
        string DecryptIntegrationPass(string elem, bool vmix = false);
    }
}
