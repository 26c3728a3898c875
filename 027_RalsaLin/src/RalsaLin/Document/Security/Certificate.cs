/*
 * Wraps a certificate given as a file name, raw bytes, already parsed data or an X509Certificate2.
 * The parsed form is built only on first use, by asking the default document crypto service to
 * read this object. Subject names, hashing, equality and text all read that parsed data. The
 * IDigitalId members describe an identity with no password and no external key, so external
 * signing and verifying are refused.
 */
namespace RalsaLin.Document.Security
{
    using System;
    using System.Diagnostics;
    using System.Security.Cryptography.X509Certificates;
    using RalsaLin.Cryptography;
    using RalsaLin.Cryptography.X509;

    public class Certificate : IDigitalId
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CertificateData data;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int publicKeySize;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal object Source { get; }

        /// <summary>
        /// The cast to object selects the private constructor, which only checks for null; the file
        /// is not read until Data is first used.
        /// </summary>
        public Certificate(string fileName) : this((object)fileName, nameof(fileName))
        {
        }

        internal Certificate(byte[] rawData) : this((object)rawData, nameof(rawData))
        {
        }

        /// <summary>
        /// VerifySource runs before the private constructor. A null source therefore fails the type
        /// test and throws ArgumentException rather than ArgumentNullException.
        /// </summary>
        public Certificate(object source) : this(VerifySource(source), nameof(source))
        {
        }

        private Certificate(object source, string sourceParamName)
        {
            Source = source ?? throw new ArgumentNullException(sourceParamName);
        }

        /// <summary>
        /// Data is already set here, so the crypto service is never asked to parse this instance.
        /// Source becomes the raw bytes of that data.
        /// </summary>
        internal Certificate(CertificateData certificateData)
        {
            data = certificateData;
            Source = certificateData.RawData;
        }

        private static object VerifySource(object source)
        {
            if (!(source is X509Certificate2))
                throw new ArgumentException("The certificate source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 type.", nameof(source));

            return source;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CertificateData Data
        {
            get
            {
                // The first read parses the source through the crypto service; later reads return
                // the cached result.
                if (this.data == null)
                {
                    this.data = DigitalSignatureSaveOptions.DocumentCryptoService.Default.GetCertificateData(this);
                }

                return this.data;
            }
        }

        public string Subject => Data.Subject.Name;

        public string SubjectCommonName => Data.Subject.GetAttributeValue("CN");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int PublicKeySize
        {
            get
            {
                // Zero marks a size not yet computed. A service result of zero is therefore not
                // cached and is requested again on each read.
                if (this.publicKeySize == 0)
                {
                    this.publicKeySize = DigitalSignatureSaveOptions.DocumentCryptoService.Default.GetPublicKeySize(this);
                }

                return this.publicKeySize;
            }
        }

        /// <summary>
        /// Unlike Data, this value and the three that follow are not cached; each read asks the
        /// service again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] CrlDistributionPoints => Data.GetCrlDistributionPoints(
                DigitalSignatureSaveOptions.DocumentCryptoService.Default).Locations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] IssuerLocations => Data.GetAuthorityInfoAccess(
                DigitalSignatureSaveOptions.DocumentCryptoService.Default).IssuerLocations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] OcspResponderLocations => Data.GetAuthorityInfoAccess(
                DigitalSignatureSaveOptions.DocumentCryptoService.Default).OcspResponderLocations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string AdobeTimestampLocation => Data.GetAdobeTimestamp(
            DigitalSignatureSaveOptions.DocumentCryptoService.Default).Location;

        public byte[] GetRawData()
        {
            // A copy is returned so that callers cannot alter the cached bytes.
            return (byte[])Data.RawData.Clone();
        }

        public bool Equals(Certificate other)
        {
            if (other == null)
                return false;

            // Certificates compare by their parsed data, so this parses both sides if they are not
            // parsed yet.
            return Data.Equals(other.Data);
        }

        public override bool Equals(object obj)
        {
            var certificate = obj as Certificate;
            if (certificate == null)
                return false;

            return Equals(certificate);
        }

        public override int GetHashCode()
        {
            return Data.GetHashCode();
        }

        public override string ToString()
        {
            return Data.ToString();
        }

        /// <summary>
        /// The explicit IDigitalId members below are fixed answers. A plain certificate has no
        /// password, loads with default key storage flags and has no external key.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Source => Source;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Password => null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        X509KeyStorageFlags IDigitalId.KeyStorageFlags => X509KeyStorageFlags.DefaultKeySet;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPrivateKey => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPublicKey => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.GenerateDigestInfoForExternal => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.IsExternalPrivateKeyForDelaySign => false;

        /// <summary>
        /// External signing and verifying are refused because this identity has no external key.
        /// </summary>
        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            throw new NotSupportedException();
        }

        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding)
        {
            throw new NotSupportedException();
        }
    }
}
