using System;
using System.Diagnostics;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Cryptography;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Security
{
    /// <summary>
    /// Represents a digital ID used to sign a PDF document and time-stamp a PDF document signature.
    /// The digital ID contains a certificate with a public key and a private key of the certificate.
    /// </summary>
    internal class PdfDigitalId : IDigitalId
    {
        /// <summary>
        /// Set again whenever a certificate is assigned to a digital ID without its own private key,
        /// so IDigitalId consumers see the same source as the certificate.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private object source;                 // string, byte[], X509Certificate2, CspParameters or a certificate source
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly object password;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly X509KeyStorageFlags keyStorageFlags;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly bool hasPrivateKey;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCertificate certificate;

        /// <summary>
        /// Gets or sets the certificate of a digital ID.
        /// Usually it's set by derived classes to set a common certificate for ReSign/Delay sign scenario.
        /// </summary>
        /// <value>The value can only be set once.</value>
        /// <exception cref="InvalidOperationException">The setter is called more than once.</exception>
        /// <exception cref="ArgumentNullException">The value is <see langword="null"/>.</exception>
        public PdfCertificate Certificate
        {
            get => certificate;

            [param: System.Diagnostics.CodeAnalysis.DisallowNull]
            set
            {
                // The certificate may only be assigned once through this setter. Derived classes
                // that need a shared certificate use SetCertificate, which has no once-only check.
                if (certificate != null) throw new InvalidOperationException($"The {nameof(PdfDigitalId)}.{nameof(Certificate)} property is already set.");
                SetCertificate(value);
            }
        }

        protected void SetCertificate(PdfCertificate value)
        {
            if (value == null) throw new ArgumentNullException(nameof(value));

            certificate = value;
            // Without an own private key, the source is replaced with the certificate's own source,
            // for example its raw bytes. A key-bearing source is kept so the private key can be reloaded.
            if (!hasPrivateKey)
                source = value.Source;
        }

        /// <summary>Initializes a new instance of the <see cref="PdfDigitalId"/> class from a certificate.</summary>
        /// <param name="certificate">
        /// The certificate which is used to sign a document with or to time-stamp a document signature.
        /// The value can be <see langword="null"/>.
        /// </param>
        protected PdfDigitalId(PdfCertificate certificate = null)
        {
            // Derived classes may start without a certificate and assign it later, so KeyType and
            // ToString allow for a null certificate.
            if (certificate != null)
            {
                SetCertificate(certificate);
            }
        }

        /// <summary>Initializes a new instance of the <see cref="PdfDigitalId"/> class from file name and password.</summary>
        /// <param name="fileName">
        /// The name of a file which contains a certificate with a public key and a private key, which can be used to sign a document with or to time-stamp a document signature.
        /// If the file is an encrypted PKCS12 file, the <paramref name="password"/> value will be used as a password to decrypt the file.
        /// </param>
        /// <param name="password">The password to decrypt an encrypted <paramref name="fileName"/> file. The value can be <see langword="null"/>.</param>
        public PdfDigitalId(string fileName, string password) : this((object) fileName, password, nameof(fileName)) { }

        /// <summary>Initializes a new instance of the <see cref="PdfDigitalId"/> class from raw data and password.</summary>
        /// <param name="rawData">
        /// The raw data of a file, which contains a certificate with a public key and a private key, which can be used to sign a document with or to time-stamp a document signature.
        /// If the file is an encrypted PKCS12 file, the <paramref name="password"/> value will be used as a password to decrypt the file.
        /// </param>
        /// <param name="password">The password to decrypt an encrypted <paramref name="rawData"/>. The value can be <see langword="null"/>.</param>
        internal PdfDigitalId(byte[] rawData, string password) : this(rawData, password, nameof(rawData)) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfDigitalId"/> class from a source object.
        /// The source object must be an instance of a <see cref="X509Certificate2"/> or <see cref="CspParameters"/> type.
        /// </summary>
        /// <param name="source">The source of a certificate with a private key.</param>
        /// <exception cref="ArgumentException">A <paramref name="source"/> parameter is not an instance of supported types.</exception>
        public PdfDigitalId(object source) : this(VerifySource(source), null, nameof(source)) { }

        /// <exception cref="ArgumentNullException"><paramref name="source"/> is <see langword="null"/>.</exception>
        /// <exception cref="InvalidOperationException">The digital ID doesn't have a private key.</exception>
        private PdfDigitalId(object source, object password, string sourceParamName, X509KeyStorageFlags keyStorageFlags = X509KeyStorageFlags.DefaultKeySet)
        {
            // This is stored before the crypto service is called, because GetDigitalIdData reads
            // the source, password and key storage flags back through IDigitalId.
            this.source = source ?? throw new ArgumentNullException(sourceParamName);

            this.password = password;
            this.keyStorageFlags = keyStorageFlags;

            var digitalIdData = PdfCryptoService.Default.GetDigitalIdData(this);
            // Only the key-bearing constructors reach this point. A digital ID built from them
            // always has its own private key, so HasExternalPrivateKey is false.
            if (!digitalIdData.HasPrivateKey)
                throw new InvalidOperationException("Digital ID doesn't have a private key.");

            hasPrivateKey = true;
            // This uses the once-only setter. It is the first assignment for these constructors,
            // so it cannot throw.
            Certificate = new PdfCertificate(digitalIdData.CertificateData);
        }

        private static object VerifySource(object source)
        {
            if (!(source is X509Certificate2) && !(source is CspParameters))
                throw new ArgumentException("The digital ID source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 or System.Security.Cryptography.CspParameters type.", nameof(source));
            return source;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual bool GenerateDigestInfoForExternal => false; // default behavior for external hash signing

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual string KeyType => certificate?.Data.PublicKeyType.Value;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsDelaySign => false;

        private protected virtual byte[] SignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            // The string algorithm name is mapped to the enum. A null or unrecognized name falls
            // back to the enum's default value instead of throwing.
            return SignHash(hash, PdfEnum.GetEnum<PdfHashAlgorithm>(hashAlgorithm != null ? PdfName.Create(hashAlgorithm) : PdfName.Empty).GetValueOrDefault(), GetRSASignaturePadding(rsaSignaturePadding));
        }

        /// <summary>
        /// The base class has no signing implementation. Derived classes that hold an external key
        /// must override this method or SignHash(byte[], string, object).
        /// </summary>
        protected virtual byte[] SignHash(byte[] hash, PdfHashAlgorithm hashAlgorithm, PdfRSASignaturePadding rsaSignaturePadding) =>
            throw new NotImplementedException(Messages.DerivedClassMustOverride(typeof(PdfDigitalId), "'SignHash' method"));

        private PdfRSASignaturePadding GetRSASignaturePadding(object rsaSignaturePadding)
        {
            // An already typed padding passes through unchanged. Otherwise the padding's string
            // form selects the value.
            if (rsaSignaturePadding is PdfRSASignaturePadding result)
                return result;

            // A missing padding defaults to Pkcs1 only for RSA keys, identified by their key type
            // OID. For other key types it stays null. Any unrecognized padding name throws.
            return rsaSignaturePadding?.ToString() switch
            {
                "Pkcs1" => PdfRSASignaturePadding.Pkcs1,
                "Pss" => PdfRSASignaturePadding.Pss,
                null when KeyType == "1.2.840.113549.1.1.1" => PdfRSASignaturePadding.Pkcs1,     // default for PdfRSASignaturePadding
                null => null,
                // no support of other RSA signature paddings
                _ => throw new NotSupportedException($"Not supported RSA signature padding '{rsaSignaturePadding}'.")
            };
        }

        /// <summary>Converts the value of this instance to its equivalent string representation.</summary>
        /// <returns>The string representation of the value of this instance.</returns>
        public override string ToString() => certificate?.Subject ?? base.ToString();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Source => source;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Password => password;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        X509KeyStorageFlags IDigitalId.KeyStorageFlags => keyStorageFlags;

        /// <summary>
        /// True only for the base constructors without a source, where derived classes are expected
        /// to sign through SignHash.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPrivateKey => !hasPrivateKey;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPublicKey => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.GenerateDigestInfoForExternal => GenerateDigestInfoForExternal;

        /// <summary>
        /// Delay signing is reported to the signing pipeline as an external private key, which
        /// routes hashing through ExternalSignHash.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.IsExternalPrivateKeyForDelaySign => IsDelaySign;

        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding) => SignHash(hash, hashAlgorithm, rsaSignaturePadding);
        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding) => throw new NotImplementedException();
    }
}
