/*
 * Adapts an IDigitalId to the platform X509Certificate2 API and forwards every IDigitalId member
 * to the wrapped source. The certificate is built lazily from the source's Source, Password and
 * KeyStorageFlags on first access and then cached. The class records whether it owns that
 * certificate. Dispose resets only certificates created here, never one that was passed in.
 * Equality, hashing and ToString all go through Certificate, so they can trigger loading and they
 * throw after disposal.
 */
using System;
using System.Diagnostics;
using System.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Cryptography;

namespace RalsaLin.Cryptography.Impl.DotNet
{
    internal sealed class DotNetDigitalId : IDigitalId, IEquatable<DotNetDigitalId>, IDisposable
    {
        private readonly IDigitalId source;
        private bool isDisposed;
        private X509Certificate2 certificate;
        /// <summary>
        /// True when the cached certificate was created here and must be reset on Dispose.
        /// </summary>
        private bool disposeCertificate;

        public DotNetDigitalId(IDigitalId source)
        {
            this.source = source;
        }

        public X509Certificate2 Certificate
        {
            get
            {
                if (isDisposed)
                {
                    throw new ObjectDisposedException(nameof(Certificate));
                }

                if (certificate is null)
                {
                    // While the factory returns null, nothing is cached, and every access retries
                    // the creation.
                    certificate = CreateOrGetCertificate(source.Source, source.Password, source.KeyStorageFlags, out disposeCertificate);
                }

                return certificate;
            }
        }

        public AsymmetricAlgorithm ExternalPrivateKey
        {
            get
            {
                if (isDisposed)
                {
                    throw new ObjectDisposedException(nameof(ExternalPrivateKey));
                }

                // No external private key is exposed here; the getter only guards against use
                // after Dispose.
                return default;
            }
        }

        public bool Equals(DotNetDigitalId other)
        {
            // Delegates to X509Certificate2.Equals, so two wrappers with distinct sources can
            // compare equal.
            return other is not null && Certificate.Equals(other.Certificate);
        }

        public override bool Equals(object obj)
        {
            return obj is DotNetDigitalId other && Equals(other);
        }

        public override int GetHashCode()
        {
            return Certificate.GetHashCode();
        }

        public override string ToString()
        {
            return Certificate.ToString();
        }

        /// <summary>
        /// Idempotent. The flag is set first, so later calls return at once and accessors throw
        /// ObjectDisposedException.
        /// </summary>
        public void Dispose()
        {
            if (isDisposed)
            {
                return;
            }

            isDisposed = true;

            if (certificate is not null)
            {
                if (disposeCertificate)
                {
                    // Only certificates loaded from bytes, a file or CspParameters are reset; a
                    // caller's certificate is left untouched.
                    certificate.Reset();
                }

                certificate = default;
            }
        }

        /// <summary>
        /// Dispatches on the runtime type of source and then of password. For example, a byte[]
        /// source with a char[] password is copied character by character into a SecureString,
        /// imported, and then the SecureString is disposed. Unsupported combinations return null.
        /// </summary>
        private static X509Certificate2 CreateOrGetCertificate(object source, object password, X509KeyStorageFlags keyStorageFlags, out bool dispose)
        {
            dispose = true;

            switch (source)
            {
                case X509Certificate2 certificate:
                    // A certificate supplied by the caller is returned as is and marked as not
                    // owned.
                    dispose = false;
                    return certificate;
                case CspParameters cspParameters:
                    // Here dispose stays true, so the converted certificate belongs to this
                    // wrapper.
                    return CryptoService.DotNet.ConvertCspParametersToCertificate(cspParameters);
                case byte[] bytes:
                    switch (password)
                    {
                        case char[] chars:
                            {
                                using (var securePassword = new SecureString())
                                {
                                    for (var i = 0; i < chars.Length; i++)
                                    {
                                        securePassword.AppendChar(chars[i]);
                                    }

                                    return new X509Certificate2(bytes, securePassword, keyStorageFlags);
                                }
                            }
                        case string string_:
                            return new X509Certificate2(bytes, string_, keyStorageFlags);
                        case SecureString secureString:
                            return new X509Certificate2(bytes, secureString, keyStorageFlags);
                        case null:
                            // The cast to string selects the string-password overload for a null
                            // password.
                            return new X509Certificate2(bytes, (string)null, keyStorageFlags);
                    }
                    // Any other password type yields no certificate.
                    return default;
                case string filePath:
                    switch (password)
                    {
                        case char[] chars:
                            {
                                using (var securePassword = new SecureString())
                                {
                                    for (var i = 0; i < chars.Length; i++)
                                    {
                                        securePassword.AppendChar(chars[i]);
                                    }

                                    return new X509Certificate2(filePath, securePassword, keyStorageFlags);
                                }
                            }
                        case string string_:
                            return new X509Certificate2(filePath, string_, keyStorageFlags);
                        case SecureString secureString:
                            return new X509Certificate2(filePath, secureString, keyStorageFlags);
                        case null:
                            return new X509Certificate2(filePath, (string)null, keyStorageFlags);
                    }
                    return default;
                default:
                    // Source types other than a certificate, CspParameters, byte[] or a file path
                    // string produce null.
                    return default;
            }
        }

        /// <summary>
        /// These explicit IDigitalId members pass straight through to the wrapped source; only
        /// Certificate and ExternalPrivateKey have their own logic.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Source => source.Source;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Password => source.Password;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        X509KeyStorageFlags IDigitalId.KeyStorageFlags => source.KeyStorageFlags;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPrivateKey => source.HasExternalPrivateKey;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPublicKey => source.HasExternalPublicKey;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.GenerateDigestInfoForExternal => source.GenerateDigestInfoForExternal;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.IsExternalPrivateKeyForDelaySign => source.IsExternalPrivateKeyForDelaySign;

        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            return source.ExternalSignHash(hash, hashAlgorithm, rsaSignaturePadding);
        }

        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding)
        {
            return source.ExternalVerifyHash(hash, signature, hashAlgorithm, rsaSignaturePadding);
        }
    }
}
