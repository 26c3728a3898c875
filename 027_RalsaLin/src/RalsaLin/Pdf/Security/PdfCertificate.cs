/*
 * Wraps an X.509 certificate given as a file name, raw bytes or an X509Certificate2, and parses it
 * lazily into CertificateData through PdfCryptoService.Default. Subject, key size, the location
 * lists, raw bytes, equality and hashing all read from that parsed data, so reading any of them
 * can trigger the parse. PublicKeySize is cached on its own. As an IDigitalId it carries only a
 * public certificate: no password, default key storage, no external keys, and its external signing
 * and verifying members throw.
 */
using System;
using System.Diagnostics;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Cryptography;
using RalsaLin.Cryptography.X509;

namespace RalsaLin.Pdf.Security
{
    /// <summary>Represents a certificate which can be used in a digital signature.</summary>
    internal sealed class PdfCertificate : IEquatable<PdfCertificate>, IDigitalId
    {
        /// <summary>
        /// Stays null until Data is first read, unless the CertificateData constructor filled it;
        /// after that it is reused.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CertificateData data;
        /// <summary>
        /// Zero means not yet computed, so if the service itself returns zero, every read of
        /// PublicKeySize asks the service again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int publicKeySize;

        /// <summary>
        /// Holds the object the certificate was built from: a file name, a byte array, an
        /// X509Certificate2, or the raw bytes when it was built from parsed data. It is never null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal object Source { get; }

        public static PdfCertificate FromPem(string pem)
        {
            // Both markers must sit at the very ends of the string. Convert.FromBase64String skips
            // the line breaks between them.
            if (pem.StartsWith(pemPrefix, StringComparison.Ordinal) && pem.EndsWith(pemSuffix, StringComparison.Ordinal))
                return new PdfCertificate(Convert.FromBase64String(pem.Substring(pemPrefix.Length, pem.Length - (pemPrefix.Length + pemSuffix.Length))));

            // Any other text goes to X509Certificate2 as ASCII bytes, and its DER export becomes
            // the raw data. For example, a PEM block with a newline after the END marker takes
            // this path.
            var x = new X509Certificate2(System.Text.Encoding.ASCII.GetBytes(pem));
            var result = new PdfCertificate(x.Export(X509ContentType.Cert));
            // The temporary certificate is needed only for the export.
            if (x is IDisposable disposable) disposable.Dispose();
            return result;
        }

        // ---

        internal static PdfCertificate Create(string subjectName, PublicKey subjectPublicKey, PdfDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter,
            byte[] serialNumber = null, X509ExtensionCollection extensions = null, PdfHashAlgorithm hashAlgorithm = PdfHashAlgorithm.SHA256,
            PdfRSASignaturePadding rsaSignaturePadding = null)
        {
            if (subjectName == null) throw new ArgumentNullException(nameof(subjectName));
            if (subjectPublicKey == null) throw new ArgumentNullException(nameof(subjectPublicKey));
            if (issuer == null) throw new ArgumentNullException(nameof(issuer));

            // The service builds the certificate signed by the issuer's ID. The hash algorithm is
            // passed as its enum member name, for example "SHA256".
            return new PdfCertificate(PdfCryptoService.Default.CreateCertificate(subjectName, subjectPublicKey, issuer, notBefore, notAfter, serialNumber,
                extensions, hashAlgorithm.ToString(), rsaSignaturePadding));
        }

        // ---

        public PdfCertificate(string fileName) : this(fileName, nameof(fileName)) { }

        /// <summary>
        /// The byte array is stored as the source without copying. Null is rejected by the private
        /// constructor.
        /// </summary>
        internal PdfCertificate(byte[] rawData) : this(rawData, nameof(rawData)) { }

        /// <summary>
        /// This constructor accepts only an X509Certificate2. File names and byte arrays go through
        /// the other constructors.
        /// </summary>
        public PdfCertificate(object source) : this(VerifySource(source), nameof(source)) { }

        // ---

        private PdfCertificate(object source, string sourceParamName) => Source = source ?? throw new ArgumentNullException(sourceParamName);

        /// <summary>
        /// Used when the data is already parsed, so Data needs no service call. Source becomes the
        /// raw bytes of that data.
        /// </summary>
        internal PdfCertificate(CertificateData certificateData)
        {
            data = certificateData;
            Source = certificateData.RawData;
        }

        private static object VerifySource(object source)
        {
            if (!(source is X509Certificate2))
                throw new ArgumentException("The certificate source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 type.",
                    nameof(source));
            return source;
        }

        // ---

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CertificateData Data
        {
            get
            {
                // The first read parses Source through the crypto service, and later reads return
                // the cached result.
                if (data == null) data = PdfCryptoService.Default.GetCertificateData(this);
                return data;
            }
        }

        public string Subject => Data.Subject.Name;

        /// <summary>
        /// Returns the value of the CN attribute of the subject name.
        /// </summary>
        public string SubjectCommonName => Data.Subject.GetAttributeValue("CN");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int PublicKeySize
        {
            get
            {
                if (publicKeySize == 0) publicKeySize = PdfCryptoService.Default.GetPublicKeySize(this);
                return publicKeySize;
            }
        }

        /// <summary>
        /// This list and the other location lists query the parsed data with the default crypto
        /// service on every read. None of them is cached here.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] CrlDistributionPoints => Data.GetCrlDistributionPoints(PdfCryptoService.Default).Locations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] IssuerLocations => Data.GetAuthorityInfoAccess(PdfCryptoService.Default).IssuerLocations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] OcspResponderLocations => Data.GetAuthorityInfoAccess(PdfCryptoService.Default).OcspResponderLocations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string AdobeTimestampLocation => Data.GetAdobeTimestamp(PdfCryptoService.Default).Location;

        // ---

        public byte[] GetRawData() => (byte[]) Data.RawData.Clone();

        /// <summary>
        /// Two certificates are equal when their parsed data is equal, so comparing them forces
        /// both to be parsed. A null argument is never equal.
        /// </summary>
        public bool Equals(PdfCertificate other)
        {
            if (other == null) return false;
            return Data.Equals(other.Data);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is PdfCertificate other)) return false;
            return Equals(other);
        }

        /// <summary>
        /// Uses the same parsed data as Equals, which keeps hash codes consistent with equality.
        /// </summary>
        public override int GetHashCode() => Data.GetHashCode();

        /// <summary>Returns a string that represents the current <see cref="PdfCertificate"/> object.</summary>
        /// <returns>A string that represents the current <see cref="PdfCertificate"/> object.</returns>
        public override string ToString() => Data.ToString();

        internal byte[] GenerateEssSigningCertificateV2(PdfHashAlgorithm hashAlgorithm, bool includeIssuerAndSerial)
            => PdfCryptoService.Default.GenerateEssSigningCertificateV2(Data, hashAlgorithm.ToString(), includeIssuerAndSerial);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Source
        {
            get => Source;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Password
        {
            // A bare certificate has no key, so there is no password.
            get => null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)] X509KeyStorageFlags IDigitalId.KeyStorageFlags { get => X509KeyStorageFlags.DefaultKeySet; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] bool IDigitalId.HasExternalPrivateKey { get => false; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] bool IDigitalId.HasExternalPublicKey { get => false; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] bool IDigitalId.GenerateDigestInfoForExternal { get => false; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] bool IDigitalId.IsExternalPrivateKeyForDelaySign { get => false; }
        /// <summary>
        /// External signing and verifying are not available for a certificate-only ID.
        /// </summary>
        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding) => throw new NotImplementedException();
        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding) => throw new NotImplementedException();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string pemPrefix = "-----BEGIN CERTIFICATE-----";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string pemSuffix = "-----END CERTIFICATE-----";
    }
}
