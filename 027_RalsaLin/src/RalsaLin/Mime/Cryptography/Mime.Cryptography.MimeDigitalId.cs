/*
 * Builds a signing identity from raw bytes plus a password or from an X509Certificate2, and uses
 * it to produce CMS signatures over a stream. Each constructor hands the identity to
 * MimeCryptoService.Default, which reads source, password and key storage flags back through the
 * IDigitalId members, and construction fails unless the returned data reports a private key.
 * MimeSigner pairs such an identity with a hash algorithm and, on each ComputeSignature call,
 * builds a CmsSigner from the two and asks the service for signed data.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Cryptography;
using RalsaLin.Cryptography.Cms;

namespace RalsaLin.Mime.Cryptography {
    internal class MimeDigitalId : IDigitalId
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private object source;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly object password;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly X509KeyStorageFlags keyStorageFlags;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly bool hasPrivateKey;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private MimeCertificate certificate;

        /// <summary>
        /// Set-once: a second assignment or a null value throws, and a successful set also makes
        /// the certificate's Source the identity's source.
        /// </summary>
        internal MimeCertificate Certificate {
            get => this.certificate;
            [param: DisallowNull]
            set {
                if (this.certificate != null) {
                    throw new InvalidOperationException("The MimeDigitalId.Certificate property is already set.");
                }
                if (value == null) {
                    throw new ArgumentNullException("value");
                }
                this.certificate = value;
                this.source = value.Source;
            }
        }

        /// <summary>
        /// Fields must be assigned before GetDigitalIdData runs, because the service reads them
        /// back through the IDigitalId members of this partly built object; keyStorageFlags still
        /// holds its default value, DefaultKeySet, at this point.
        /// </summary>
        private MimeDigitalId(object source, object password) {
            
            if (source == null) {
                throw new InvalidOperationException("Source certificate cannot be null.");
            }
            this.source = source;
            this.password = password;

            DigitalIdData digitalIdData = MimeCryptoService.Default.GetDigitalIdData(this);

            // Only ids with a private key get past this check, so hasPrivateKey is true on every
            // constructed instance and IDigitalId.HasExternalPrivateKey reports false.
            if (!digitalIdData.HasPrivateKey) {
                throw new InvalidOperationException("Provided certificate doesn't have a private key.");
            }
            this.hasPrivateKey = true;
            this.certificate = new MimeCertificate(digitalIdData.CertificateData);
        }

        /// <summary>
        /// Runs after the chained constructor has already loaded and checked the same bytes; the
        /// body assigns the fields and flags explicitly, repeats the lookup and private-key check,
        /// and replaces the certificate with the new result.
        /// </summary>
        internal MimeDigitalId(byte[] rawData, string password) : this((object)rawData, (object)password) {

            this.source = rawData;
            this.password = password;
            keyStorageFlags = X509KeyStorageFlags.DefaultKeySet;

            DigitalIdData digitalIdData = MimeCryptoService.Default.GetDigitalIdData(this);

            if (!digitalIdData.HasPrivateKey) {
                throw new InvalidOperationException("Provided certificate doesn't have a private key.");
            }

            this.hasPrivateKey = true;
            this.certificate = new MimeCertificate(digitalIdData.CertificateData);
        }

        /// <summary>
        /// Passes no password, so IDigitalId.Password reports null for this source.
        /// </summary>
        internal MimeDigitalId(X509Certificate2 source) : this((object)source, null) { }

        /// <summary>
        /// Derived types in this assembly can override this to change what
        /// IDigitalId.GenerateDigestInfoForExternal reports.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual bool GenerateDigestInfoForExternal => false;

        /// <summary>
        /// Null when no certificate is set; otherwise the OID string of the certificate's public
        /// key type, which MimeSigner's HashAlgorithm setter compares against.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual string KeyType => this.certificate?.Data.PublicKeyType.Value;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Source => this.source;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Password => this.password;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        X509KeyStorageFlags IDigitalId.KeyStorageFlags => this.keyStorageFlags;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPrivateKey => !hasPrivateKey;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPublicKey => false;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.GenerateDigestInfoForExternal => this.GenerateDigestInfoForExternal;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.IsExternalPrivateKeyForDelaySign => false;

        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding) {
            throw new NotSupportedException();
        }

        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding) {
            throw new NotSupportedException();
        }
    }


    /// <summary>
    /// Pairs a digital id with the hash algorithm used when it signs.
    /// </summary>
    internal class MimeSigner {
        private MimeHashAlgorithm hashAlgorithm;
        internal MimeSigner(byte[] digitalIdRawData, string digitalIdPassword) {
            Id = new MimeDigitalId(digitalIdRawData, digitalIdPassword);
            // Assigned through the property setter, so an id whose key type matches the OID
            // checked there starts with SHA1 instead of SHA256.
            HashAlgorithm = MimeHashAlgorithm.SHA256;
        }

        internal MimeSigner(X509Certificate2 digitalId) {
            Id = new MimeDigitalId(digitalId);
            HashAlgorithm = MimeHashAlgorithm.SHA256;
        }

        internal MimeDigitalId Id { get; }

        internal MimeHashAlgorithm HashAlgorithm {
            get => this.hashAlgorithm;
            set {
                // Any algorithm other than SHA1 is replaced with SHA1 when the id's key type
                // equals this OID; assigning SHA512 to such a signer stores SHA1, while for other
                // key types the value is kept as given.
                if (value != MimeHashAlgorithm.SHA1) {
                    if (this.Id?.KeyType == "1.2.840.10040.4.1") {
                        value = MimeHashAlgorithm.SHA1;
                    }
                }
                this.hashAlgorithm = value;
            }
        }

        /// <summary>
        /// A new CmsSigner is built on each call, so a HashAlgorithm change applies to the next
        /// signature; detached defaults to true and is passed through to the service unchanged.
        /// </summary>
        public virtual byte[] ComputeSignature(Stream data, bool detached = true) {
            var signer = this.CreateCmsSigner();
            return MimeCryptoService.Default.GenerateCmsSignedData(signer, data, detached);
        }

        private CmsSigner CreateCmsSigner() {
            // The enum member name, such as SHA256, is the algorithm string the CmsSigner
            // receives.
            return new CmsSigner() {
                DigitalId = this.Id,
                HashAlgorithm = this.hashAlgorithm.ToString(),
            };
        }
    }
}
