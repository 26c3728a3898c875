/*
 * Wraps certificate data as a value that compares by content and can be passed to crypto routines
 * as a certificate-only digital id. Data and PublicKeySize are fetched on first read from
 * MimeCryptoService.Default, which is handed the certificate itself and reads it through its
 * IDigitalId members, and the results are cached in fields. Every external-key capability is
 * reported as absent, and the external sign and verify calls throw NotSupportedException.
 */
using System;
using System.Diagnostics;
using RalsaLin.Cryptography;
using RalsaLin.Cryptography.X509;

namespace RalsaLin.Mime.Cryptography {
    internal sealed class MimeCertificate : IEquatable<MimeCertificate>, IDigitalId {

        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private CertificateData data;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private int publicKeySize;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)] internal object Source { get; }

        #region Internal Constructors

        /// <summary>
        /// The raw bytes kept as Source are what IDigitalId.Source exposes to the crypto service
        /// when it reads this certificate.
        /// </summary>
        internal MimeCertificate(CertificateData certificateData) {
            this.data = certificateData;
            this.Source = certificateData.RawData;
        }
        #endregion Internal Constructors

        #region Internal Properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CertificateData Data
            => this.data ?? (this.data = MimeCryptoService.Default.GetCertificateData(this));

        /// <summary>
        /// Zero means not computed yet, so if the service reports a size of 0 it is asked again on
        /// every read.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int PublicKeySize
            => this.publicKeySize == 0
                    ? (this.publicKeySize = MimeCryptoService.Default.GetPublicKeySize(this))
                    : publicKeySize;

        #endregion Internal Properties

        #region IEquatable<MimeCertificate> Methods

        /// <summary>
        /// Equality and GetHashCode both delegate to Data, which keeps them consistent; reading
        /// Data may trigger the lazy service lookup.
        /// </summary>
        public bool Equals(MimeCertificate other)
            => other != null && this.Data.Equals(other.Data);

        public override bool Equals(object obj)
            => (obj is MimeCertificate other) && this.Equals(other);

        public override int GetHashCode()
            => this.Data.GetHashCode();


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Source => this.Source;

        /// <summary>
        /// A bare certificate carries no password, so none is supplied along with Source.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Password => null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        System.Security.Cryptography.X509Certificates.X509KeyStorageFlags IDigitalId.KeyStorageFlags
            => System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.DefaultKeySet;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPrivateKey => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPublicKey => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.GenerateDigestInfoForExternal => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.IsExternalPrivateKeyForDelaySign => false;

        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
            => throw new NotSupportedException();

        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding)
            => throw new NotSupportedException();

        #endregion
    }
}
