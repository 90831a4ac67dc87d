using System.Security.Cryptography.X509Certificates;

namespace ralrero.client.ResourceServices;

/// <summary>
/// Handler dla połączeń z własnymi po połączeniach ralreRo
/// </summary>
internal class ralreRoClientHandler : HttpClientHandler
{
    public ralreRoClientHandler()
    {
        // Manual means client certificates are used only if they are added to this handler's
        // ClientCertificates collection.
        ClientCertificateOptions = ClientCertificateOption.Manual;
    }   
}
