/*
 * Wraps an IDigitalId so that its source object (a .NET certificate, CSP parameters, raw bytes or
 * a file path, each with an optional password) is converted once into a Bouncy Castle private key
 * and certificate pair, which is then used to build signers and verifiers. The pair is built
 * lazily on first read of PrivateKeyCertificatePair and cached. Equals, GetHashCode and ToString
 * also read it, so they can trigger the import, including file reads. When a .NET key cannot be
 * exported, a wrapper key parameter stands in for it. HasExternalPrivateKey then becomes true, and
 * CreateSigner routes signing through SignerDigitalId, which is given this object.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using Org.BouncyCastle.Asn1.X509;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Pkcs;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;
using X509Certificate = Org.BouncyCastle.X509.X509Certificate;

namespace RalsaLin.Cryptography.Impl.BouncyCastle
{
    /// <summary>
    /// Implementation of the <see cref="IDigitalId"/> interface built on top of digital Ids of the Bouncy Castle library.
    /// </summary>
    internal sealed class BouncyCastleDigitalId : IDigitalId, IEquatable<BouncyCastleDigitalId>
    {
        /// <summary>
        /// The wrapped digital ID. Every IDigitalId member forwards to it unchanged except
        /// HasExternalPrivateKey and ExternalSignHash, which also consider the imported key.
        /// </summary>
        private readonly IDigitalId source;
        /// <summary>
        /// Cache for the imported pair, null until first read. Once set it is never recomputed,
        /// even when the import returned a default pair with null key and null certificate, because
        /// the nullable then holds a value.
        /// </summary>
        private KeyValuePair<AsymmetricKeyParameter, X509Certificate>? privateKeyCertificatePair;

        /// <summary>
        /// Gets the instance of the <see cref="BouncyCastleDigitalId"/> class by the source.
        /// </summary>
        /// <param name="source">Source of the Bouncy Castle digital ID.</param>
        /// <returns>Instance of <see cref="BouncyCastleDigitalId"/>.</returns>
        public static BouncyCastleDigitalId Get(IDigitalId source)
        {
            // An object that is already a BouncyCastleDigitalId is returned as is, so wrappers
            // never nest and callers share one cached pair.
            if (source as BouncyCastleDigitalId is var result && result != null)
                return result;
            return new BouncyCastleDigitalId(source);
        }

        /// <summary>
        /// Nothing is imported here; the source is read only when the pair is first needed.
        /// </summary>
        private BouncyCastleDigitalId(IDigitalId source)
        {
            this.source = source;
        }

        /// <summary>
        /// Pair of private key and X509 certificate imported from the source.
        /// </summary>
        public KeyValuePair<AsymmetricKeyParameter, X509Certificate> PrivateKeyCertificatePair => privateKeyCertificatePair ?? (privateKeyCertificatePair = CreatePrivateKeyCertificatePair(source.Source, source.Password, source.KeyStorageFlags)).GetValueOrDefault();

        /// <summary>
        /// Instance of BouncyCastle signer with signing or verifying capability, initialized with private key, public key or certificate of the digital ID.
        /// </summary>
        /// <param name="forSigning"><c>true</c> for signing, <c>false</c> for verifying.</param>
        /// <param name="subjectPublicKeyInfo">Subject public key info used for verifying (not signing) when the source X509 certificate is not imported (not available).</param>
        /// <param name="hashAlgorithm">Hash algorithm.</param>
        /// <param name="rsaSignaturePadding">RSA signature padding.</param>
        /// <param name="signatureAlgorithmName">Signature algorithm name.</param>
        /// <returns>Instance of signer.</returns>
        public ISigner CreateSigner(bool forSigning, SubjectPublicKeyInfo subjectPublicKeyInfo, string hashAlgorithm, object rsaSignaturePadding, string signatureAlgorithmName)
        {
            if (forSigning)
            {
                // Taken when the key cannot go to Bouncy Castle directly: either the source signs
                // externally or the import produced a non-exportable .NET key wrapper. The public
                // key comes from the imported certificate, or from subjectPublicKeyInfo when no
                // certificate was imported.
                if (HasExternalPrivateKey)
                {
                    var signer = new SignerDigitalId(
                        this,
                        (PrivateKeyCertificatePair.Value?.GetPublicKey() ?? PublicKeyFactory.CreateKey(subjectPublicKeyInfo)),
                        hashAlgorithm,
                        rsaSignaturePadding,
                        signatureAlgorithmName
                    );
                    // Initialised for signing before return, so callers get a ready signer just as
                    // on the SignerUtilities path.
                    signer.Init(true, default);
                    return signer;
                }
                // The Bouncy Castle private key is used directly. SignerUtilities selects the
                // algorithm by signatureAlgorithmName, and hashAlgorithm and rsaSignaturePadding
                // are not used on this path.
                return SignerUtilities.InitSigner(signatureAlgorithmName, forSigning, PrivateKeyCertificatePair.Key, default);
            }
            // For verifying, only the source's flag is checked. Verifying needs just a public key,
            // which the imported certificate supplies even when the private key is wrapped.
            if (source.HasExternalPublicKey)
            {
                var verifier = new SignerDigitalId(
                    this,
                    (PrivateKeyCertificatePair.Value?.GetPublicKey() ?? PublicKeyFactory.CreateKey(subjectPublicKeyInfo)),
                    hashAlgorithm,
                    rsaSignaturePadding,
                    signatureAlgorithmName
                );
                verifier.Init(false, default);
                return verifier;
            }
            // Here a certificate must have been imported; its public key is used and
            // subjectPublicKeyInfo is ignored.
            return SignerUtilities.InitSigner(signatureAlgorithmName, forSigning, PrivateKeyCertificatePair.Value.GetPublicKey(), default);
        }

        /// <summary>
        /// Equality comparison between instances of <see cref="BouncyCastleDigitalId"/> class.
        /// </summary>
        /// <param name="other">Other instance.</param>
        /// <returns><c>true</c> if the instances are equal, <c>false</c> otherwise.</returns>
        public bool Equals(BouncyCastleDigitalId other) => other != null && (PrivateKeyCertificatePair.Value?.Equals(other.PrivateKeyCertificatePair.Value) ?? (other.PrivateKeyCertificatePair.Value == null && Equals(source, other.source)));

        /// <summary>
        /// Equality comparison between instances of <see cref="BouncyCastleDigitalId"/> class.
        /// </summary>
        /// <param name="obj">Other instance.</param>
        /// <returns><c>true</c> if the instances are equal, <c>false</c> otherwise.</returns>
        public override bool Equals(object obj)
        {
            // Any object that is not a BouncyCastleDigitalId is unequal, including a plain
            // IDigitalId with the same source.
            if (!(obj is BouncyCastleDigitalId other))
                return false;
            return Equals(other);
        }

        /// <summary>
        /// Gets the hash code of the instance.
        /// </summary>
        /// <returns>Hash code.</returns>
        public override int GetHashCode() => PrivateKeyCertificatePair.Value?.GetHashCode() ?? source?.GetHashCode() ?? 0;

        /// <summary>
        /// Gets the string representation of the instance.
        /// </summary>
        /// <returns>String representation.</returns>
        public override string ToString() => PrivateKeyCertificatePair.Value?.ToString() ?? base.ToString();

        /// <summary>
        /// Dispatches on the runtime type of source, then of password. Unsupported combinations,
        /// such as a byte[] source with an int password or any other source type, return a default
        /// pair (null key, null certificate) instead of throwing.
        /// </summary>
        private static KeyValuePair<AsymmetricKeyParameter, X509Certificate> CreatePrivateKeyCertificatePair(object source, object password, X509KeyStorageFlags keyStorageFlags)
        {
            switch (source)
            {
                case X509Certificate2 certificate:
                    // A supplied .NET certificate is converted but never reset here, unlike the
                    // certificates created in the branches below.
                    return ConvertCertificateBack(certificate);
                case CspParameters cspParameters:
                    // The temporary certificate built from the CSP parameters is reset after
                    // conversion. If its key is a non-exportable wrapper, the key is replaced by a
                    // wrapper built from cspParameters, while the converted certificate is kept.
                    var cspPair = ConvertCertificateBackAndDispose(CryptoService.DotNet.ConvertCspParametersToCertificate(cspParameters));
                    return cspPair.Key is DotNetNotExportableAsymmetricKeyParameter
                        ? new KeyValuePair<AsymmetricKeyParameter, X509Certificate>(new DotNetNotExportableCspParametersAsymmetricKeyParameter(cspParameters), cspPair.Value)
                        : cspPair;
                case byte[] bytes:
                    switch (password)
                    {
                        // A char[] or string password makes the bytes load as a PKCS#12 store
                        // through Bouncy Castle; a string is first turned into a char array.
                        case char[] charArray:
                            using (var rawDataStream = new MemoryStream(bytes)) return ImportPrivateKeyCertificatePair(rawDataStream, charArray);
                        case string str:
                            using (var rawDataStream = new MemoryStream(bytes)) return ImportPrivateKeyCertificatePair(rawDataStream, str.ToCharArray());
                        case SecureString secureString:
                            // A SecureString goes through the .NET certificate class instead, with
                            // the Exportable bit cleared. For example, MachineKeySet|Exportable
                            // becomes MachineKeySet.
                            return ConvertCertificateBackAndDisposeUnlessWrapped(new X509Certificate2(bytes, secureString, keyStorageFlags & ~X509KeyStorageFlags.Exportable));
                        case null:
                            // Without a password, the bytes are parsed as a bare certificate and
                            // the key stays null.
                            using (var rawDataStream = new MemoryStream(bytes)) return new KeyValuePair<AsymmetricKeyParameter, X509Certificate>(default, ImportCertificate(rawDataStream));
                        default:
                            return default;
                    }
                // A string source is treated as a file name, with the same password rules as the
                // byte[] branch.
                case string str:
                    switch (password)
                    {
                        case char[] charArray:
                            return ImportPrivateKeyCertificatePair(str, charArray);
                        case string str1:
                            return ImportPrivateKeyCertificatePair(str, str1.ToCharArray());
                        case SecureString secureString:
                            return ConvertCertificateBackAndDisposeUnlessWrapped(new X509Certificate2(str, secureString, keyStorageFlags & ~X509KeyStorageFlags.Exportable));
                        case null:
                            return new KeyValuePair<AsymmetricKeyParameter, X509Certificate>(default, ImportCertificate(str));
                        default:
                            return default;
                    }
                case null:
                default:
                    return default;
            }
        }

        private static KeyValuePair<AsymmetricKeyParameter, X509Certificate> ConvertCertificateBack(X509Certificate2 certificate)
        {
            // A certificate with a private key tries three routes in order: direct key extraction,
            // a PFX export round trip, and finally a wrapper that keeps the key inside .NET.
            if (certificate.HasPrivateKey)
                try
                {
                    // Direct route: the .NET private key is converted to Bouncy Castle parameters.
                    // Any exception falls through to the catch below.
                    return new KeyValuePair<AsymmetricKeyParameter, X509Certificate>(
                    certificate.ExecuteOnPrivateKey<object, AsymmetricKeyParameter>(null, (privateKey, _) => DotNetUtilities.GetKeyPair(privateKey).Private),
                    DotNetUtilities.FromX509Certificate(certificate)
                );
                }
                catch
                {
                    var pair = default(KeyValuePair<AsymmetricKeyParameter, X509Certificate>);
                    try
                    {
                        // Second route: export to PFX with a fixed password and re-import it with
                        // the same literal, so the two must stay identical. A
                        // CryptographicException from export or import leaves pair at its default
                        // value, while other exceptions propagate.
                        using (var pfxStream = new MemoryStream(certificate.Export(X509ContentType.Pfx, "password")))
                        {
                            pair = ImportPrivateKeyCertificatePair(pfxStream, "password".ToCharArray());
                        }
                    }
                    catch (CryptographicException)
                    {

                    }
                    // A null key here means both routes failed. The certificate is wrapped so that
                    // signing is done by .NET through ExternalSignHash.
                    if (pair.Key == null)
                        pair = new KeyValuePair<AsymmetricKeyParameter, X509Certificate>(new DotNetNotExportableX509Certificate2AsymmetricKeyParameter(certificate), DotNetUtilities.FromX509Certificate(certificate));
                    return pair;
                }
            else
                try
                {
                    // Without a private key only the certificate is converted. If that conversion
                    // throws, its raw DER bytes are parsed instead.
                    return new KeyValuePair<AsymmetricKeyParameter, X509Certificate>(default, DotNetUtilities.FromX509Certificate(certificate));
                }
                catch
                {
                    using (var rawDataStream = new MemoryStream(certificate.RawData)) return new KeyValuePair<AsymmetricKeyParameter, X509Certificate>(default, ImportCertificate(rawDataStream));
                }
        }

        private static KeyValuePair<AsymmetricKeyParameter, X509Certificate> ConvertCertificateBackAndDispose(X509Certificate2 certificate)
        {
            try
            {
                return ConvertCertificateBack(certificate);
            }
            finally
            {
                // Runs whether conversion succeeds or throws. Use this only for certificates
                // created here whose key is not needed later.
                certificate.Reset();
            }
        }

        /// <summary>
        /// Resets the certificate unless the returned key signs through it.
        /// </summary>
        private static KeyValuePair<AsymmetricKeyParameter, X509Certificate> ConvertCertificateBackAndDisposeUnlessWrapped(X509Certificate2 certificate)
        {
            // Starts as default, so if conversion throws, Key is null and the certificate is still
            // reset.
            var pair = default(KeyValuePair<AsymmetricKeyParameter, X509Certificate>);
            try
            {
                return pair = ConvertCertificateBack(certificate);
            }
            finally
            {
                // The certificate stays alive only when the returned key wraps it, because that
                // wrapper signs through it.
                if (!(pair.Key is DotNetNotExportableX509Certificate2AsymmetricKeyParameter))
                    certificate.Reset();
            }
        }

        /// <summary>
        /// Aliases are scanned in store order, and the first alias holding both a key and a
        /// certificate wins. If none does, the result is a default pair, so a store holding only
        /// certificates yields no certificate either.
        /// </summary>
        private static KeyValuePair<AsymmetricKeyParameter, X509Certificate> ImportPrivateKeyCertificatePair(Stream stream, char[] password)
        {
            var store = new Pkcs12StoreBuilder().Build();
            store.Load(stream, password);
            foreach (string alias in store.Aliases)
            {
                var key = store.GetKey(alias)?.Key;
                var certificate = store.GetCertificate(alias)?.Certificate;
                if (key != null && certificate != null)
                    return new KeyValuePair<AsymmetricKeyParameter, X509Certificate>(key, certificate);
            }
            return default;
        }

        private static KeyValuePair<AsymmetricKeyParameter, X509Certificate> ImportPrivateKeyCertificatePair(string fileName, char[] password)
        {
            // The file stream is disposed once the import returns.
            using (var stream = File.OpenRead(fileName)) return ImportPrivateKeyCertificatePair(stream, password);
        }

        private static X509Certificate ImportCertificate(Stream stream) => new X509CertificateParser().ReadCertificate(stream);

        private static X509Certificate ImportCertificate(string fileName)
        {
            // Opens the file read-only and disposes the stream after parsing.
            using (var stream = File.OpenRead(fileName)) return ImportCertificate(stream);
        }

        #region IDigitalId Members

        /// <summary>
        /// The original ID object.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        object IDigitalId.Source => source.Source;

        /// <summary>
        /// The password or private key.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        object IDigitalId.Password => source.Password;

        /// <summary>
        /// The storage flags for creating X509 certificates.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        X509KeyStorageFlags IDigitalId.KeyStorageFlags => source.KeyStorageFlags;

        /// <summary>
        /// Is the private key external. This is <c>true</c> only for external signers.
        /// </summary>
        public bool HasExternalPrivateKey => source.HasExternalPrivateKey || PrivateKeyCertificatePair.Key is DotNetNotExportableAsymmetricKeyParameter;

        /// <summary>
        /// Is the public key external. This is <c>true</c> only for chained Ids.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPublicKey => source.HasExternalPublicKey;

        /// <summary>
        /// Should the Digest Info be generated (instead of actual hash) for signing with an external signer.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        bool IDigitalId.GenerateDigestInfoForExternal => source.GenerateDigestInfoForExternal;

        /// <summary>
        /// Is IDigitalId used for delayed signing. Valid only for external signers.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        bool IDigitalId.IsExternalPrivateKeyForDelaySign => source.IsExternalPrivateKeyForDelaySign;

        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            // Checking the source flag first avoids triggering the import when the source signs by
            // itself. A non-exportable .NET key signs next, and any other case falls back to the
            // source.
            if (source.HasExternalPrivateKey)
                return source.ExternalSignHash(hash, hashAlgorithm, rsaSignaturePadding);
            if (PrivateKeyCertificatePair.Key is DotNetNotExportableAsymmetricKeyParameter dotNetPrivateKey)
                return dotNetPrivateKey.ExternalSignHash(hash, hashAlgorithm, rsaSignaturePadding);
            return source.ExternalSignHash(hash, hashAlgorithm, rsaSignaturePadding);
        }

        /// <summary>
        /// Verification always goes to the source; the imported certificate is not consulted here.
        /// </summary>
        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding) => source.ExternalVerifyHash(hash, signature, hashAlgorithm, rsaSignaturePadding);

        #endregion
    }
}
