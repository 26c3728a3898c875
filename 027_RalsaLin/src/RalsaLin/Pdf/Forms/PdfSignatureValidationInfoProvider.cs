/*
 * Gathers the data needed to validate a signing certificate: the issuer chain, CRLs and OCSP
 * responses, fetched over HTTP. GetValidationInfo is the entry point. CollectValidationInfo climbs
 * from the subject through GetIssuer, and for each certificate that is not self-signed asks
 * GetRevocationInfo for an OCSP response or a CRL. It also walks the certificates carried inside
 * OCSP responses. Results are memoized in per-instance dictionaries, with failed fetches stored as
 * null, so each certificate or CRL location is fetched at most once per instance. Errors are
 * swallowed except PdfCryptoServiceOperationNotAvailableException, which propagates. The caches
 * are plain dictionaries with no locking.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Cryptography.X509;
using RalsaLin.Cryptography.X509.Transports;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfSignatureValidationInfoProvider
    {
        /// <summary>
        /// Certificates keyed by subject name. It is filled from issuer downloads and by
        /// GetValidationInfo, and read by GetIssuer.
        /// </summary>
        private readonly Dictionary<CertificateName, PdfCertificate> certificateCache = new Dictionary<CertificateName, PdfCertificate>();
        private readonly Dictionary<string, PdfCertificate[]> certificateLocationCache = new Dictionary<string, PdfCertificate[]>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, PdfCertificateRevocationList> crlLocationCache = new Dictionary<string, PdfCertificateRevocationList>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<PdfCertificate, RevocationInfo> revocationInfoCache = new Dictionary<PdfCertificate, RevocationInfo>();
        private readonly Dictionary<PdfCertificate, PdfSignatureValidationInfo> validationInfoCache = new Dictionary<PdfCertificate, PdfSignatureValidationInfo>();

        private readonly ICertificateClient certificateClient = NetworkCertificateClient.Instance;
        private readonly IOnlineCertificateStatusProtocolClient ocspClient = NetworkOnlineCertificateStatusProtocolClient.Instance;
        private readonly ICertificateRevocationListClient crlClient = NetworkCertificateRevocationListClient.Instance;

        /// <summary>
        /// A non-HTTP location is never downloaded but still caches null, so it is not checked
        /// again.
        /// </summary>
        private PdfCertificate[] GetCertificates(string location)
        {
            if (!certificateLocationCache.TryGetValue(location, out PdfCertificate[] certificates))
            {
                try
                {
                    if (HttpUtility.IsHttp(location))
                    {
                        var certificatesData = PdfCryptoService.Default.GetCertificatesData(certificateClient.GetCertificates(location));
                        certificates = new PdfCertificate[certificatesData.Length];
                        for (var i = 0; i < certificates.Length; i++)
                            certificates[i] = new PdfCertificate(certificatesData[i]);
                    }
                }
                catch (PdfCryptoServiceOperationNotAvailableException)
                {
                    // A missing crypto operation propagates to the caller. Any other failure
                    // leaves certificates null, and that null is cached below.
                    throw;
                }
                catch
                {
                    // Ignore
                    certificates = null;
                }

                certificateLocationCache.Add(location, certificates);
            }

            return certificates;
        }

        /// <summary>
        /// The cache is first checked by the subject's issuer name. On a miss, each issuer location
        /// is tried in order, and every downloaded certificate is cached under its own subject even
        /// when it is not the issuer. The loop stops at the first location that yields a match. The
        /// result is null if no location does.
        /// </summary>
        private PdfCertificate GetIssuer(PdfCertificate subject)
        {
            var issuer = subject.Data.Issuer;

            if (!certificateCache.TryGetValue(issuer, out PdfCertificate certificate))
            {
                var locations = subject.IssuerLocations;
                for (var i = 0; i < locations.Length; i++)
                {
                    var certificates = GetCertificates(locations[i]);
                    if (certificates != null)
                    {
                        for (var j = 0; j < certificates.Length; j++)
                        {
                            var cert = certificates[j];

                            var certSubject = cert.Data.Subject;

                            if (!certificateCache.ContainsKey(certSubject))
                                certificateCache.Add(certSubject, cert);

                            // If one location returns several certificates with the issuer's name,
                            // the last one wins.
                            if (certSubject.Equals(issuer))
                                certificate = cert;
                        }
                    }

                    if (certificate != null)
                        break;
                }
            }

            return certificate;
        }


        /// <summary>
        /// The CRL for one location follows the same rules as GetCertificates: it is fetched only
        /// over HTTP, and a failure or a non-HTTP location caches null.
        /// </summary>
        private PdfCertificateRevocationList GetCertificateRevocationList(string location)
        {
            if (!crlLocationCache.TryGetValue(location, out PdfCertificateRevocationList crl))
            {
                try
                {
                    if (HttpUtility.IsHttp(location))
                        crl = new PdfCertificateRevocationList(crlClient.GetCertificateRevocationList(location));
                }
                catch (PdfCryptoServiceOperationNotAvailableException)
                {
                    throw;
                }
                catch
                {
                    // Ignore
                    crl = null;
                }

                crlLocationCache.Add(location, crl);
            }

            return crl;
        }

        /// <summary>
        /// Distribution points are tried in order; the first one that yields a CRL is returned and
        /// later points are not fetched.
        /// </summary>
        private PdfCertificateRevocationList GetCertificateRevocationList(PdfCertificate subject)
        {
            var crlDistributionPoints = subject.CrlDistributionPoints;

            for (var i = 0; i < crlDistributionPoints.Length; i++)
            {
                var crl = GetCertificateRevocationList(crlDistributionPoints[i]);
                if (crl != null)
                    return crl;
            }

            return null;
        }

        /// <summary>
        /// Without a known issuer no responder is contacted and null is returned. Responders are
        /// tried in order and the first response whose Data.IsValid is true wins. Failed or invalid
        /// responses move on to the next responder. Results are not cached here; GetRevocationInfo
        /// caches them.
        /// </summary>
        private PdfOnlineCertificateStatusProtocolResponse GetOnlineCertificateStatusProtocolResponse(PdfCertificate subject)
        {
            var issuer = GetIssuer(subject);
            if (issuer == null)
                return null;

            var locations = subject.OcspResponderLocations;
            for (var i = 0; i < locations.Length; i++)
            {
                try
                {
                    var location = locations[i];
                    if (HttpUtility.IsHttp(location))
                    {
                        // "SHA1" is the hash algorithm name passed along with the subject and
                        // issuer to build the request.
                        var ocspResponse = new PdfOnlineCertificateStatusProtocolResponse(PdfCryptoService.Default.GetOnlineCertificateStatusProtocolResponse(ocspClient, location, subject, issuer, "SHA1"));
                        if (ocspResponse.Data.IsValid)
                            return ocspResponse;
                    }
                }
                catch (PdfCryptoServiceOperationNotAvailableException)
                {
                    throw;
                }
                catch
                {
                    // Ignore
                }
            }

            return null;
        }

        private readonly struct RevocationInfo
        {
            public PdfOnlineCertificateStatusProtocolResponse OnlineCertificateStatusProtocolResponse { get; }
            public PdfCertificateRevocationList CertificateRevocationList { get; }

            internal RevocationInfo(PdfOnlineCertificateStatusProtocolResponse onlineCertificateStatusProtocolResponse, PdfCertificateRevocationList certificateRevocationList)
            {
                OnlineCertificateStatusProtocolResponse = onlineCertificateStatusProtocolResponse;
                CertificateRevocationList = certificateRevocationList;
            }
        }

        /// <summary>
        /// A self-signed certificate gets an empty entry. Otherwise the preferred source is tried
        /// first and the other only as a fallback, so at most one of the two is set. The first call
        /// caches the result per certificate, so later calls with a different preferClrOverOcsp get
        /// that cached entry. Example: with preferClrOverOcsp true and no reachable distribution
        /// point, the CRL is null and OCSP is tried.
        /// </summary>
        private RevocationInfo GetRevocationInfo(PdfCertificate subject, bool preferClrOverOcsp)
        {
            if (!revocationInfoCache.TryGetValue(subject, out RevocationInfo revocationInfo))
            {
                if (subject.Data.Subject.Equals(subject.Data.Issuer))
                    revocationInfoCache.Add(subject, revocationInfo = new RevocationInfo(null, null));
                else if (preferClrOverOcsp)
                {
                    var crl = GetCertificateRevocationList(subject);

                    if (crl != null)
                        revocationInfoCache.Add(subject, revocationInfo = new RevocationInfo(null, crl));
                    else
                        revocationInfoCache.Add(subject, revocationInfo = new RevocationInfo(GetOnlineCertificateStatusProtocolResponse(subject), null));
                }
                else
                {
                    var ocspResponse = GetOnlineCertificateStatusProtocolResponse(subject);

                    if (ocspResponse != null)
                        revocationInfoCache.Add(subject, revocationInfo = new RevocationInfo(ocspResponse, null));
                    else
                        revocationInfoCache.Add(subject, revocationInfo = new RevocationInfo(null, GetCertificateRevocationList(subject)));
                }
            }

            return revocationInfo;
        }

        /// <summary>
        /// A self-signed subject yields info listing only itself, with null CRL and OCSP
        /// collections. Otherwise the chain and revocation data are collected with OCSP preferred.
        /// </summary>
        public PdfSignatureValidationInfo GetValidationInfo(PdfCertificate subject)
        {
            if (!validationInfoCache.TryGetValue(subject, out PdfSignatureValidationInfo info))
            {
                var subjectName = subject.Data.Subject;
                if (subjectName.Equals(subject.Data.Issuer))
                    validationInfoCache.Add(subject, info = new PdfSignatureValidationInfo(new[] { subject }, null, null));
                else
                {
                    var certificates = new HashSet<PdfCertificate>();
                    var crls = new HashSet<PdfCertificateRevocationList>();
                    var ocspResponses = new List<PdfOnlineCertificateStatusProtocolResponse>();

                    CollectValidationInfo(subject, certificates, crls, ocspResponses, false);

                    validationInfoCache.Add(subject, info = new PdfSignatureValidationInfo(certificates, crls, ocspResponses));
                }

                // Caching the subject by name lets later GetIssuer calls, for certificates that
                // this subject issued, find it without downloading.
                if (!certificateCache.ContainsKey(subjectName))
                    certificateCache.Add(subjectName, subject);
            }

            return info;
        }

        /// <summary>
        /// A null subject, such as an issuer that could not be found, ends the walk. HashSet.Add
        /// returning false stops recursion on a certificate already seen, so chains that refer back
        /// cannot loop.
        /// </summary>
        private void CollectValidationInfo(PdfCertificate subject, HashSet<PdfCertificate> certificates, HashSet<PdfCertificateRevocationList> crls, List<PdfOnlineCertificateStatusProtocolResponse> ocspResponses, bool preferClrOverOcsp)
        {
            if (subject == null)
                return;

            // A self-signed certificate is added as the chain's root but gets no issuer or
            // revocation lookup.
            if (subject.Data.Subject.Equals(subject.Data.Issuer))
                certificates.Add(subject);
            else if (certificates.Add(subject))
            {
                // The issuer is collected before this certificate's own revocation data. Example:
                // for leaf L issued by I, which is issued by root R, the order is L, I, R, then
                // I's revocation data, then L's.
                CollectValidationInfo(GetIssuer(subject), certificates, crls, ocspResponses, false);

                var revocationInfo = GetRevocationInfo(subject, preferClrOverOcsp);

                if (revocationInfo.OnlineCertificateStatusProtocolResponse != null)
                {
                    ocspResponses.Add(revocationInfo.OnlineCertificateStatusProtocolResponse);
                    // Certificates found in an OCSP response are walked with the CRL preferred for
                    // their own revocation status.
                    foreach (var ocspCert in revocationInfo.OnlineCertificateStatusProtocolResponse.Certificates)
                        CollectValidationInfo(ocspCert, certificates, crls, ocspResponses, true);
                }

                if (revocationInfo.CertificateRevocationList != null)
                    crls.Add(revocationInfo.CertificateRevocationList);
            }
        }
    }
}
