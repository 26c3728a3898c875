/*
 * Gathers the certificates, CRLs and OCSP responses needed to check a signing certificate's chain,
 * downloading issuer certificates and revocation data over HTTP and caching every result per
 * instance. GetValidationInfo starts a recursive walk in CollectValidationInfo, which climbs
 * issuers through GetIssuer and GetCertificates and asks GetRevocationInfo for each certificate
 * that isn't self-issued. GetRevocationInfo chooses between OCSP and CRL sources in the order a
 * flag sets. Failed or non-HTTP locations are cached as null so they are not fetched again, while
 * PdfCryptoServiceOperationNotAvailableException always reaches the caller. The caches are plain
 * dictionaries shared by all calls, with no locking.
 */
using System;
using System.Collections.Generic;

using RalsaLin.Office.Cryptography.X509;
using RalsaLin.Office.Cryptography.X509.Transports;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfSignatureValidationInfoProvider
    {
        /// <summary>
        /// Keyed by subject name; the first certificate stored for a name stays, whether it came
        /// from a download or from a subject passed to GetValidationInfo.
        /// </summary>
        private readonly Dictionary<CertificateName, PdfCertificate> certificateCache = new Dictionary<CertificateName, PdfCertificate>();
        /// <summary>
        /// Locations compare case-insensitively, and a null value records a location that failed or
        /// was not HTTP.
        /// </summary>
        private readonly Dictionary<string, PdfCertificate[]> certificateLocationCache = new Dictionary<string, PdfCertificate[]>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Same scheme as certificateLocationCache, for CRL distribution points.
        /// </summary>
        private readonly Dictionary<string, PdfCertificateRevocationList> crlLocationCache = new Dictionary<string, PdfCertificateRevocationList>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Holds the first result computed for a certificate, so a later call with a different
        /// CRL/OCSP preference gets the cached choice.
        /// </summary>
        private readonly Dictionary<PdfCertificate, RevocationInfo> revocationInfoCache = new Dictionary<PdfCertificate, RevocationInfo>();

        private readonly Dictionary<PdfCertificate, PdfSignatureValidationInfo> validationInfoCache = new Dictionary<PdfCertificate, PdfSignatureValidationInfo>();

        private readonly ICertificateClient certificateClient = NetworkCertificateClient.Instance;

        private readonly IOnlineCertificateStatusProtocolClient ocspClient = NetworkOnlineCertificateStatusProtocolClient.Instance;
        private readonly ICertificateRevocationListClient crlClient = NetworkCertificateRevocationListClient.Instance;

        /// <summary>
        /// On a cache miss the out variable is null, so a non-HTTP location is cached and returned
        /// as null without any request.
        /// </summary>
        private PdfCertificate[] GetCertificates(string location)
        {
            if (!this.certificateLocationCache.TryGetValue(location, out var certificates))
            {
                try
                {
                    if (HttpUtility.IsHttp(location))
                    {
                        var certificatesData = PdfCryptoService.Default.GetCertificatesData(this.certificateClient.GetCertificates(location));

                        certificates = new PdfCertificate[certificatesData.Length];

                        for (var i = 0; i < certificates.Length; i++)
                        {
                            certificates[i] = new PdfCertificate(certificatesData[i]);
                        }
                    }
                }
                catch (PdfCryptoServiceOperationNotAvailableException)
                {
                    // Rethrown before the general catch so an unavailable crypto service is
                    // reported rather than cached as a failed location.
                    throw;
                }
                catch
                {
                    certificates = null;
                }

                // Added after the try so each location is recorded once, either with its
                // certificates or with null.
                this.certificateLocationCache.Add(location, certificates);
            }

            return certificates;
        }


        /// <summary>
        /// Looks up the issuer by name in the cache, otherwise tries each issuer location in order,
        /// caching every downloaded certificate by subject name even when it is not the issuer;
        /// returns null when no location yields a match.
        /// </summary>
        private PdfCertificate GetIssuer(PdfCertificate subject)
        {
            var issuer = subject.Data.Issuer;

            if (!this.certificateCache.TryGetValue(issuer, out var result))
            {
                var issuerLocations = subject.IssuerLocations;

                for (var i = 0; i < issuerLocations.Length; i++)
                {
                    var certificates = this.GetCertificates(issuerLocations[i]);

                    if (certificates != null)
                    {
                        for (var j = 0; j < certificates.Length; j++)
                        {
                            var certificate = certificates[j];
                            var subjectName = certificate.Data.Subject;

                            if (!this.certificateCache.ContainsKey(subjectName))
                            {
                                this.certificateCache.Add(subjectName, certificate);
                            }

                            // When several certificates in one download match, result ends as the
                            // last of them, while the cache keeps the first stored.
                            if (subjectName.Equals(issuer))
                            {
                                result = certificate;
                            }
                        }
                    }

                    // Later locations are only fetched while no match has been found.
                    if (result != null)
                    {
                        break;
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Cached per location like GetCertificates; a non-HTTP location or a failed download
        /// caches null.
        /// </summary>
        private PdfCertificateRevocationList GetCertificateRevocationList(string location)
        {
            if (!this.crlLocationCache.TryGetValue(location, out var result))
            {
                try
                {
                    if (HttpUtility.IsHttp(location))
                    {
                        result = new PdfCertificateRevocationList(this.crlClient.GetCertificateRevocationList(location));
                    }
                }
                catch (PdfCryptoServiceOperationNotAvailableException)
                {
                    throw;
                }
                catch
                {
                    result = null;
                }

                this.crlLocationCache.Add(location, result);
            }

            return result;
        }

        /// <summary>
        /// Returns the CRL from the first distribution point that downloads, or null when none does
        /// or the list is empty.
        /// </summary>
        private PdfCertificateRevocationList GetCertificateRevocationList(PdfCertificate subject)
        {
            var crlDistributionPoints = subject.CrlDistributionPoints;

            for (var i = 0; i < crlDistributionPoints.Length; i++)
            {
                var result = this.GetCertificateRevocationList(crlDistributionPoints[i]);

                if (result != null)
                {
                    return result;
                }
            }

            return null;
        }

        /// <summary>
        /// An OCSP request needs the issuer certificate, so without one no responder is contacted.
        /// </summary>
        private PdfOnlineCertificateStatusProtocolResponse GetOnlineCertificateStatusProtocolResponse(PdfCertificate subject)
        {
            var issuer = this.GetIssuer(subject);

            if (issuer == null)
            {
                return null;
            }

            foreach (var ocspResponderLocation in subject.OcspResponderLocations)
            {
                try
                {
                    if (HttpUtility.IsHttp(ocspResponderLocation))
                    {
                        // The request is built with SHA1 for the certificate ID, and only a
                        // response whose data reports IsValid is returned.
                        var ocspResponse = new PdfOnlineCertificateStatusProtocolResponse(PdfCryptoService.Default.GetOnlineCertificateStatusProtocolResponse(this.ocspClient, ocspResponderLocation, subject, issuer, "SHA1"));

                        if (ocspResponse.Data.IsValid)
                        {
                            return ocspResponse;
                        }
                    }
                }
                catch (PdfCryptoServiceOperationNotAvailableException)
                {
                    throw;
                }
                catch
                {
                    // Any other failure moves on to the next responder.
                    continue;
                }
            }

            return null;
        }

        /// <summary>
        /// Self-issued certificates get empty info. With preferClrOverOcsp a CRL is tried first and
        /// OCSP only as fallback; otherwise OCSP first and CRL as fallback. At most one of the two
        /// results is non-null, and both can be null.
        /// </summary>
        private RevocationInfo GetRevocationInfo(PdfCertificate subject, bool preferClrOverOcsp)
        {
            if (!this.revocationInfoCache.TryGetValue(subject, out var result))
            {
                if (subject.Data.Subject.Equals(subject.Data.Issuer))
                {
                    this.revocationInfoCache.Add(subject, result = new RevocationInfo(null, null));
                }
                else if (preferClrOverOcsp)
                {
                    var crl = this.GetCertificateRevocationList(subject);

                    if (crl != null)
                    {
                        this.revocationInfoCache.Add(subject, result = new RevocationInfo(null, crl));
                    }
                    else
                    {
                        this.revocationInfoCache.Add(subject, result = new RevocationInfo(this.GetOnlineCertificateStatusProtocolResponse(subject), null));
                    }
                }
                else
                {
                    var ocspResponse = this.GetOnlineCertificateStatusProtocolResponse(subject);

                    if (ocspResponse != null)
                    {
                        this.revocationInfoCache.Add(subject, result = new RevocationInfo(ocspResponse, null));
                    }
                    else
                    {
                        this.revocationInfoCache.Add(subject, result = new RevocationInfo(null, this.GetCertificateRevocationList(subject)));
                    }
                }
            }

            return result;
        }
        /// <summary>
        /// A self-issued subject yields only itself, with null CRL and OCSP collections; any other
        /// subject gets its chain and revocation data collected. The result is cached per
        /// certificate.
        /// </summary>
        public PdfSignatureValidationInfo GetValidationInfo(PdfCertificate subject)
        {
            if (!this.validationInfoCache.TryGetValue(subject, out var result))
            {
                var subjectName = subject.Data.Subject;

                if (subjectName.Equals(subject.Data.Issuer))
                {
                    this.validationInfoCache.Add(subject, result = new PdfSignatureValidationInfo(new[] { subject }, null, null));
                }
                else
                {
                    var certificates = new HashSet<PdfCertificate>();
                    var crls = new HashSet<PdfCertificateRevocationList>();
                    var ocspResponses = new List<PdfOnlineCertificateStatusProtocolResponse>();

                    this.CollectValidationInfo(subject, certificates, crls, ocspResponses, false);

                    this.validationInfoCache.Add(subject, result = new PdfSignatureValidationInfo(certificates, crls, ocspResponses));
                }

                // Registering the subject lets later GetIssuer calls find it by name without a
                // download.
                if (!this.certificateCache.ContainsKey(subjectName))
                {
                    this.certificateCache.Add(subjectName, subject);
                }
            }

            return result;
        }

        /// <summary>
        /// Issuers are collected before the subject's own revocation data. Certificates carried in
        /// an OCSP response are walked with preferClrOverOcsp set, so a responder's own status is
        /// looked up by CRL first.
        /// </summary>
        private void CollectValidationInfo(PdfCertificate subject, HashSet<PdfCertificate> certificates, HashSet<PdfCertificateRevocationList> crls, List<PdfOnlineCertificateStatusProtocolResponse> ocspResponses, bool preferClrOverOcsp)
        {
            // GetIssuer returns null when no issuer is found, which ends the climb here.
            if (subject == null)
            {
                return;
            }

            if (subject.Data.Subject.Equals(subject.Data.Issuer))
            {
                certificates.Add(subject);
                return;
            }

            // Add returns false for a certificate already collected, which stops repeat work and
            // cycles between responder and issuer certificates.
            if (certificates.Add(subject))
            {
                this.CollectValidationInfo(this.GetIssuer(subject), certificates, crls, ocspResponses, false);

                var info = this.GetRevocationInfo(subject, preferClrOverOcsp);

                if (info.OnlineCertificateStatusProtocolResponse != null)
                {
                    ocspResponses.Add(info.OnlineCertificateStatusProtocolResponse);

                    foreach (PdfCertificate certificate in info.OnlineCertificateStatusProtocolResponse.Certificates)
                    {
                        this.CollectValidationInfo(certificate, certificates, crls, ocspResponses, true);
                    }
                }

                if (info.CertificateRevocationList != null)
                {
                    crls.Add(info.CertificateRevocationList);
                }
            }
        }

        /// <summary>
        /// Pairs the revocation sources found for one certificate; either property may be null.
        /// </summary>
        private readonly struct RevocationInfo
        {
            public PdfOnlineCertificateStatusProtocolResponse OnlineCertificateStatusProtocolResponse { get; }

            public PdfCertificateRevocationList CertificateRevocationList { get; }

            internal RevocationInfo(PdfOnlineCertificateStatusProtocolResponse onlineCertificateStatusProtocolResponse, PdfCertificateRevocationList certificateRevocationList)
            {
                this.OnlineCertificateStatusProtocolResponse = onlineCertificateStatusProtocolResponse;
                this.CertificateRevocationList = certificateRevocationList;
            }
        }
    }
}
