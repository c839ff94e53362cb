namespace DravoTec
{
    /// <summary>
    /// Holder named by LogQueue.cs's using static; the log texts themselves are in GenericLog.
    /// </summary>
    public static class Logs
    {
    }

    /// <summary>
    /// The certificate Comm presents when it authenticates as an SSL server.
    /// </summary>
    public class SslCertificate
    {
        public System.Security.Cryptography.X509Certificates.X509Certificate2 X509Certificate2 { get; } = new System.Security.Cryptography.X509Certificates.X509Certificate2();
    }
}
