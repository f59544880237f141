/*
 * Builds a throwaway CA, its certificates and a CRL with BouncyCastle. The CRL is written to a
 * temporary file and checked through PACMAN's private CRL validation. Each test instance gets its
 * own file path, and Dispose removes the file afterwards. Validate reaches the private method by
 * reflection and unwraps its exceptions, so the tests can assert on CRLExpection directly.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Security.Cryptography.X509Certificates;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Generators;
using Org.BouncyCastle.Crypto.Operators;
using Org.BouncyCastle.Math;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;
using Xunit;

namespace MelvaNo.Tests
{
    /// <summary>
    /// A CA, its certificates and its CRL are made here with BouncyCastle; the check runs through
    /// PACMAN's own CRL validation with the verifier it builds for the issuing CA.
    /// </summary>
    public class CrlTests : IDisposable
    {
        /// <summary>
        /// One generator of random values is shared by every key pair made here.
        /// </summary>
        static readonly SecureRandom Random = new SecureRandom();
        /// <summary>
        /// xUnit makes a new instance for each test, so each test writes its own CRL file.
        /// </summary>
        readonly string crlPath = Path.Combine(Path.GetTempPath(), "melvano-" + Guid.NewGuid().ToString("N") + ".crl");

        static AsymmetricCipherKeyPair NewKeys()
        {
            var generator = new RsaKeyPairGenerator();
            // Each call makes a fresh 1024-bit RSA pair, so separate calls give unrelated keys.
            generator.Init(new KeyGenerationParameters(Random, 1024));
            return generator.GenerateKeyPair();
        }

        /// <summary>
        /// A self-signed certificate results when subject equals issuer and the pair's own private
        /// key signs it, as for the CA below.
        /// </summary>
        static X509Certificate2 Issue(string subject, string issuer, long serial, AsymmetricKeyParameter publicKey, AsymmetricKeyParameter signingKey, string crlUrl = null)
        {
            var generator = new X509V3CertificateGenerator();
            generator.SetSerialNumber(BigInteger.ValueOf(serial));
            generator.SetSubjectDN(new X509Name(subject));
            generator.SetIssuerDN(new X509Name(issuer));
            // The validity window runs from a day ago to 30 days ahead, so the certificate is
            // current when the test runs.
            generator.SetNotBefore(DateTime.UtcNow.AddDays(-1));
            generator.SetNotAfter(DateTime.UtcNow.AddDays(30));
            generator.SetPublicKey(publicKey);
            if (crlUrl != null)
            {
                // A single full-name URI distribution point is the exact form GetBaseCrlUrl reads
                // back.
                var name = new DistributionPointName(new GeneralNames(new GeneralName(GeneralName.UniformResourceIdentifier, crlUrl)));
                generator.AddExtension(X509Extensions.CrlDistributionPoints, false, new CrlDistPoint(new[] { new DistributionPoint(name, null, null) }));
            }
            // Re-encoded as X509Certificate2, the type that PACMAN and PACICRLVerifier take.
            return new X509Certificate2(generator.Generate(new Asn1SignatureFactory("SHA256WITHRSA", signingKey)).GetEncoded());
        }

        void WriteCrl(string issuer, AsymmetricKeyParameter signingKey, long revokedSerial)
        {
            // The CRL lists exactly one revoked serial. It carries the given issuer name and is
            // signed with signingKey.
            var generator = new X509V2CrlGenerator();
            generator.SetIssuerDN(new X509Name(issuer));
            // This update was an hour ago and the next update is 7 days ahead, so the list is
            // current.
            generator.SetThisUpdate(DateTime.UtcNow.AddHours(-1));
            generator.SetNextUpdate(DateTime.UtcNow.AddDays(7));
            generator.AddCrlEntry(BigInteger.ValueOf(revokedSerial), DateTime.UtcNow.AddHours(-1), CrlReason.KeyCompromise);
            File.WriteAllBytes(crlPath, generator.Generate(new Asn1SignatureFactory("SHA256WITHRSA", signingKey)).GetEncoded());
        }

        static bool Validate(X509Certificate2 card, X509Certificate2 ca, string crlFile)
        {
            // Only the crl field is set, so validation runs with the verifier built for this CA
            // and touches no reader.
            PACMAN pacman = (PACMAN)FormatterServices.GetUninitializedObject(typeof(PACMAN));
            typeof(PACMAN).GetField("crl", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(pacman, new PACICRLVerifier(ca));
            MethodInfo validate = typeof(PACMAN).GetMethod("ValidateCertificateWithCRL", BindingFlags.NonPublic | BindingFlags.Instance);
            try
            {
                return (bool)validate.Invoke(pacman, new object[] { card, ca, false, crlFile, null });
            }
            catch (TargetInvocationException ex)
            {
                // Unwrapping lets Assert.Throws see CRLExpection instead of
                // TargetInvocationException.
                throw ex.InnerException;
            }
        }

        [Fact]
        public void RevokedCardFailsAndOthersPassAgainstTheCrlFile()
        {
            const string caName = "CN=Test Issuing CA";
            var caKeys = NewKeys();
            var ca = Issue(caName, caName, 1, caKeys.Public, caKeys.Private);
            var revoked = Issue("CN=Card 100", caName, 100, NewKeys().Public, caKeys.Private);
            var good = Issue("CN=Card 101", caName, 101, NewKeys().Public, caKeys.Private, "http://127.0.0.1/ca.crl");
            // Serial 100 is listed as revoked, while serial 101 is not.
            WriteCrl(caName, caKeys.Private, 100);

            // Card 100 appears in the CRL and fails. Card 101 is absent and passes.
            Assert.False(Validate(revoked, ca, crlPath));
            Assert.True(Validate(good, ca, crlPath));
            // The URL given at issue comes back unchanged from the extension.
            Assert.Equal("http://127.0.0.1/ca.crl", new PACICRLVerifier(ca).GetBaseCrlUrl(good));

            // Signed by another key under the same issuer name: the signature check fails first.
            var forged = Issue("CN=Card 102", caName, 102, NewKeys().Public, NewKeys().Private);
            Assert.False(Validate(forged, ca, crlPath));
        }

        [Fact]
        public void CrlNotSignedByTheIssuerOrMissingIsAnError()
        {
            const string caName = "CN=Test Issuing CA";
            var caKeys = NewKeys();
            var ca = Issue(caName, caName, 1, caKeys.Public, caKeys.Private);
            var card = Issue("CN=Card 100", caName, 100, NewKeys().Public, caKeys.Private);
            // The issuer name is right but the signing key is wrong, so the CRL signature check in
            // IsRevoked throws.
            WriteCrl(caName, NewKeys().Private, 999);

            Assert.Throws<CRLExpection>(() => Validate(card, ca, crlPath));
            // A missing CRL file must also come out as CRLExpection, not as a file error.
            Assert.Throws<CRLExpection>(() => Validate(card, ca, crlPath + ".missing"));
        }

        public void Dispose()
        {
            // The file is deleted after each test.
            if (File.Exists(crlPath))
                File.Delete(crlPath);
        }
    }
}
