/*
 * Produces an X509Certificate2 with a private key, either generated on the spot as a self-signed
 * RSA certificate or loaded from PEM files on disk. Both paths export to PFX and re-import, so the
 * caller receives a certificate object built from those bytes.
 */
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

namespace ralrero.cammanager.Extensions
{
    public static class CertificateExtensions
    {
        public static X509Certificate2 GetSelfSignedCertificate()
        {

            // This random password exists only for the export and re-import below and is never
            // returned.
            string certPassword = Guid.NewGuid().ToString();
            string certName = "ralreRo.camManager";
            int keySize = 2048;
            int expirationYears = 5;
            var hashAlgorithmName = HashAlgorithmName.SHA256;
            using (var rsa = RSA.Create(keySize))
            {

                var request = new CertificateRequest($"cn={certName}", rsa, hashAlgorithmName, RSASignaturePadding.Pkcs1);
                request.CertificateExtensions.Add(new X509KeyUsageExtension(X509KeyUsageFlags.DataEncipherment | X509KeyUsageFlags.KeyEncipherment | X509KeyUsageFlags.DigitalSignature, false));
                request.CertificateExtensions.Add(new X509EnhancedKeyUsageExtension(new OidCollection { new("1.3.6.1.5.5.7.3.1") }, false));


                // Validity starts one day in the past, so a peer whose clock lags slightly still
                // accepts the certificate, and it ends five years from now.
                var certificate = request.CreateSelfSigned(DateTimeOffset.Now.AddDays(-1), DateTimeOffset.Now.AddYears(expirationYears));
                certificate.FriendlyName = certName;
                // The result is built from PFX bytes rather than from the certificate bound to
                // rsa, which the using block disposes. Its key is placed in the machine key set.
                return new X509Certificate2(certificate.Export(X509ContentType.Pfx, certPassword), certPassword, X509KeyStorageFlags.MachineKeySet);
            }
        }

        public static X509Certificate2 GetCustomCetificate()
        {
            // Both paths resolve against the process working directory, so starting the app from
            // another folder makes it look for Certs there.
            var certPemPath = Path.Combine(Environment.CurrentDirectory, "Certs", "localhost.pem");
            var keyPemPath = Path.Combine(Environment.CurrentDirectory, "Certs", "localhost-key.pem");

            var pemCertificate = X509Certificate2.CreateFromPemFile(certPemPath, keyPemPath);

            // The empty string is used as both the export password and the import password.
            return new X509Certificate2(pemCertificate.Export(X509ContentType.Pfx, string.Empty), string.Empty);
        }
    }
}
