/*
 * Decides whether a certificate is revoked by checking it against a certificate revocation list
 * (CRL) of one issuing CA. The CRL is parsed with BouncyCastle. Both the download path and the
 * file path pass raw CRL bytes to IsRevoked. IsRevoked parses them, checks that the issuer's key
 * signed them, and only then looks the certificate up. GetBaseCrlUrl supplies the URL that the
 * online check expects.
 */
namespace MelvaNo
{
    using System;
    using System.IO;
    using System.Net;
    using System.Security.Cryptography.X509Certificates;
    using Org.BouncyCastle.Asn1;
    using Org.BouncyCastle.Asn1.X509;
    using Org.BouncyCastle.Security;
    using Org.BouncyCastle.X509;

    /// <summary>
    /// Checks a certificate against a CRL of the issuing CA given at construction, read from a file
    /// or downloaded from the certificate's CRL distribution point. A CRL that the issuer did not
    /// sign, or that cannot be read, throws CRLExpection.
    /// </summary>
    public class PACICRLVerifier
    {
        readonly Org.BouncyCastle.X509.X509Certificate issuer;

        public PACICRLVerifier(X509Certificate2 issuerCertificate)
        {
            // The issuer is converted once, so every later check reuses its public key.
            issuer = DotNetUtilities.FromX509Certificate(issuerCertificate);
        }

        /// <summary>
        /// The first URI of the first distribution point, or null when the certificate names none.
        /// </summary>
        public string GetBaseCrlUrl(X509Certificate2 certificate)
        {
            Org.BouncyCastle.X509.X509Certificate cert = DotNetUtilities.FromX509Certificate(certificate);
            // The extension value comes wrapped in an OCTET STRING, and that wrapper is unwrapped
            // before parsing the distribution points.
            Asn1OctetString extension = cert.GetExtensionValue(X509Extensions.CrlDistributionPoints);
            if (extension == null)
                return null;

            CrlDistPoint points = CrlDistPoint.GetInstance(Asn1Object.FromByteArray(extension.GetOctets()));
            foreach (DistributionPoint point in points.GetDistributionPoints())
            {
                // Points with no name, or with a name relative to the issuer, carry no URI and are
                // skipped.
                if (point.DistributionPointName == null || point.DistributionPointName.PointType != DistributionPointName.FullName)
                    continue;
                foreach (GeneralName name in GeneralNames.GetInstance(point.DistributionPointName.Name).GetNames())
                {
                    // Other general-name kinds are passed over. The first URI found wins, even
                    // when a later point lists another.
                    if (name.TagNo == GeneralName.UniformResourceIdentifier)
                        return DerIA5String.GetInstance(name.Name).GetString();
                }
            }
            return null;
        }

        public bool IsCertificateInOnlineCRL(X509Certificate2 certificate, string crlUrl, WebProxy proxy)
        {
            // Catches the null that GetBaseCrlUrl returns when no URI exists, before any network
            // use.
            if (string.IsNullOrEmpty(crlUrl))
                throw new CRLExpection("The certificate names no CRL distribution point.");

            using (WebClient client = new WebClient())
            {
                if (proxy != null)
                    client.Proxy = proxy;
                // A failed download throws WebException from DownloadData, which is not turned
                // into CRLExpection here.
                return IsRevoked(certificate, client.DownloadData(crlUrl));
            }
        }

        public bool IsCertificateInCrlFile(X509Certificate2 certificate, string crlFilePath)
        {
            // A missing or unreadable file throws from File.ReadAllBytes, and that exception is
            // not wrapped here.
            return IsRevoked(certificate, File.ReadAllBytes(crlFilePath));
        }

        bool IsRevoked(X509Certificate2 certificate, byte[] crlBytes)
        {
            X509Crl crl;
            try
            {
                crl = new X509CrlParser().ReadCrl(crlBytes);
            }
            catch (Exception ex)
            {
                throw new CRLExpection("The CRL could not be read. Error: " + ex.Message);
            }
            // ReadCrl gives null instead of throwing when the bytes hold no CRL.
            if (crl == null)
                throw new CRLExpection("The CRL is empty.");

            try
            {
                // Verify throws on a wrong signature rather than returning false. The catch turns
                // that into CRLExpection, so no lookup happens on an unsigned list.
                crl.Verify(issuer.GetPublicKey());
            }
            catch (Exception ex)
            {
                throw new CRLExpection("The CRL is not signed by the issuing CA. Error: " + ex.Message);
            }

            return crl.IsRevoked(DotNetUtilities.FromX509Certificate(certificate));
        }
    }
}
