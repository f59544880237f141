/*
 * Asks an OCSP responder for one certificate's revocation status and maps the reply to Good,
 * Revoked or Unknown. Query drives the exchange. It finds the responder URL with GetOcspUrl and
 * sends a DER request by HTTP POST. It rejects unsuccessful replies and replies that
 * IsSignedByIssuer cannot trace to the issuer. Certificates are BouncyCastle types, not
 * X509Certificate2.
 */
namespace MelvaNo
{
    using System;
    using System.IO;
    using System.Net;
    using Org.BouncyCastle.Asn1;
    using Org.BouncyCastle.Asn1.X509;
    using Org.BouncyCastle.Ocsp;
    using Org.BouncyCastle.X509;

    /// <summary>
    /// Asks the OCSP responder named in the certificate's authority information access for the
    /// certificate's status. A missing responder, a failed request or a response that neither the
    /// issuer nor a certificate it issued signed throws OCSPExpection.
    /// </summary>
    public class PACIOCSPVerifier
    {
        public enum CertificateStatus { Good, Revoked, Unknown }

        public CertificateStatus Query(X509Certificate endEntity, X509Certificate issuer, WebProxy proxy)
        {
            string url = GetOcspUrl(endEntity);
            if (url == null)
                throw new OCSPExpection("The certificate names no OCSP responder.");

            OcspReqGenerator generator = new OcspReqGenerator();
            // The ID hashes the issuer's name and key with SHA-1 and adds the serial number. The
            // same object is compared with each reply entry, so entries for other certificates are
            // ignored.
            CertificateID id = new CertificateID(CertificateID.HashSha1, issuer, endEntity.SerialNumber);
            generator.AddRequest(id);
            byte[] request = generator.Generate().GetEncoded();

            HttpWebRequest web = (HttpWebRequest)WebRequest.Create(url);
            web.Method = "POST";
            web.ContentType = "application/ocsp-request";
            web.Accept = "application/ocsp-response";
            // ContentLength must be set before the request stream is opened.
            web.ContentLength = request.Length;
            if (proxy != null)
                web.Proxy = proxy;
            using (Stream body = web.GetRequestStream())
                body.Write(request, 0, request.Length);

            OcspResp response;
            // An HTTP error status makes GetResponse throw WebException, which is not wrapped as
            // OCSPExpection.
            using (WebResponse reply = web.GetResponse())
            using (Stream stream = reply.GetResponseStream())
                response = new OcspResp(stream);

            // Statuses other than Successful carry no response body, so this check must come
            // before reading the response object.
            if (response.Status != OcspRespStatus.Successful)
                throw new OCSPExpection("The OCSP responder answered with status " + response.Status + ".");

            BasicOcspResp basic = (BasicOcspResp)response.GetResponseObject();
            if (!IsSignedByIssuer(basic, issuer))
                throw new OCSPExpection("The OCSP response is not signed by the issuing CA.");

            foreach (SingleResp single in basic.Responses)
            {
                if (!single.GetCertID().Equals(id))
                    continue;
                object status = single.GetCertStatus();
                // BouncyCastle reports a good status as null.
                if (status == null)
                    return CertificateStatus.Good;
                if (status is RevokedStatus)
                    return CertificateStatus.Revoked;
                // Any other status object, such as an unknown status, lands here.
                return CertificateStatus.Unknown;
            }
            // A reply with no entry matching the ID counts as Unknown rather than an error.
            return CertificateStatus.Unknown;
        }

        static bool IsSignedByIssuer(BasicOcspResp basic, X509Certificate issuer)
        {
            // This accepts a response the CA signed itself. The loop then tries delegated
            // responders.
            if (basic.Verify(issuer.GetPublicKey()))
                return true;
            foreach (X509Certificate responder in basic.GetCerts())
            {
                try
                {
                    // Verify throws when the issuer did not sign this certificate. The empty catch
                    // then moves on to the next certificate.
                    responder.Verify(issuer.GetPublicKey());
                    if (basic.Verify(responder.GetPublicKey()))
                        return true;
                }
                catch (Exception)
                {
                }
            }
            return false;
        }

        static string GetOcspUrl(X509Certificate certificate)
        {
            Asn1OctetString extension = certificate.GetExtensionValue(X509Extensions.AuthorityInfoAccess);
            if (extension == null)
                return null;

            // Only an OCSP access method whose location is a URI counts. The first one wins, and
            // other access methods are skipped.
            AuthorityInformationAccess access = AuthorityInformationAccess.GetInstance(Asn1Object.FromByteArray(extension.GetOctets()));
            foreach (AccessDescription description in access.GetAccessDescriptions())
            {
                if (description.AccessMethod.Equals(AccessDescription.IdADOcsp)
                    && description.AccessLocation.TagNo == GeneralName.UniformResourceIdentifier)
                    return DerIA5String.GetInstance(description.AccessLocation.Name).GetString();
            }
            return null;
        }
    }
}
