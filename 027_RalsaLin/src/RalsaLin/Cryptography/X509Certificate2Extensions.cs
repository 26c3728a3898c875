/*
 * Gets an RSA, DSA or ECDsa key object from a certificate or PublicKey, hands it to a callback and
 * disposes it once the callback returns. The static constructor looks up the certificate key
 * extension methods by reflection, once, and caches them as delegates. The Execute methods choose
 * a delegate by the public key's algorithm OID. When the delegate for a known algorithm is
 * missing, they fall back to the certificate's PrivateKey or PublicKey.Key property. An OID
 * outside the three known algorithms gives the callback null.
 */
using System;
using System.Reflection;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

namespace RalsaLin.Cryptography;

internal static class X509Certificate2Extensions
{
    /// <summary>
    /// Each field stays null when its extensions type or method is not found or has another return
    /// type, which sends the Execute methods to their fallback.
    /// </summary>
    private static readonly Func<X509Certificate2, RSA?>? getRSAPrivateKey;
    private static readonly Func<X509Certificate2, RSA?>? getRSAPublicKey;
    private static readonly Func<X509Certificate2, DSA?>? getDSAPrivateKey;
    private static readonly Func<X509Certificate2, DSA?>? getDSAPublicKey;
    private static readonly Func<X509Certificate2, ECDsa?>? getECDsaPrivateKey;
    private static readonly Func<X509Certificate2, ECDsa?>? getECDsaPublicKey;

    static X509Certificate2Extensions()
    {
        // Each call fills one private and public delegate pair, independent of the other two
        // calls.
        GetPrivateAndPublicKeyMethods<RSA>(
            "System.Security.Cryptography.X509Certificates.RSACertificateExtensions",
            "GetRSAPrivateKey",
            "GetRSAPublicKey",
            out getRSAPrivateKey,
            out getRSAPublicKey);
        GetPrivateAndPublicKeyMethods<DSA>(
            "System.Security.Cryptography.X509Certificates.DSACertificateExtensions",
            "GetDSAPrivateKey",
            "GetDSAPublicKey",
            out getDSAPrivateKey,
            out getDSAPublicKey);
        GetPrivateAndPublicKeyMethods<ECDsa>(
            "System.Security.Cryptography.X509Certificates.ECDsaCertificateExtensions",
            "GetECDsaPrivateKey",
            "GetECDsaPublicKey",
            out getECDsaPrivateKey,
            out getECDsaPublicKey);
    }

    private static void GetPrivateAndPublicKeyMethods<TAsymmetricAlgorithm>(string typeName, string getPrivateKeyName,
        string getPublicKeyName,
        out Func<X509Certificate2, TAsymmetricAlgorithm?>? getPrivateKey,
        out Func<X509Certificate2, TAsymmetricAlgorithm?>? getPublicKey)
        where TAsymmetricAlgorithm : AsymmetricAlgorithm
    {
        // Both delegates start null, so any failed lookup below leaves that delegate null.
        getPrivateKey = null;
        getPublicKey = null;

        // Searches only the assembly that defines ECDsa. If the extensions type lives elsewhere,
        // GetType returns null and both delegates stay null.
        var extensionsType = typeof(ECDsa).Assembly.GetType(typeName);
        if (extensionsType is not null)
        {
            var ps1 = new[] { typeof(X509Certificate2) };
            var method = extensionsType.GetMethod(getPrivateKeyName, ps1);
            // The method must be static and return exactly TAsymmetricAlgorithm, e.g. RSA for
            // GetRSAPrivateKey, so a Func over it can be created without a wrapper.
            if (method is not null && method.IsStatic && method.ReturnType == typeof(TAsymmetricAlgorithm))
            {
                getPrivateKey = (Func<X509Certificate2, TAsymmetricAlgorithm?>)Delegate.CreateDelegate(
                    typeof(Func<X509Certificate2, TAsymmetricAlgorithm?>), method);
            }

            method = extensionsType.GetMethod(getPublicKeyName, ps1);
            if (method is not null && method.IsStatic && method.ReturnType == typeof(TAsymmetricAlgorithm))
            {
                getPublicKey = (Func<X509Certificate2, TAsymmetricAlgorithm?>)Delegate.CreateDelegate(
                    typeof(Func<X509Certificate2, TAsymmetricAlgorithm?>), method);
            }
        }
    }

    /// <summary>
    /// func receives a key that is disposed as soon as it returns, so it must finish all work with
    /// the key and must not return or store it. A null from the lookup delegate, such as for a
    /// certificate without a private key, reaches func as null.
    /// </summary>
    public static TResult? ExecuteOnPrivateKey<TParam, TResult>(this X509Certificate2 certificate, TParam parameter,
        Func<AsymmetricAlgorithm?, TParam, TResult?> func)
    {
        var publicKeyOidValue = certificate.PublicKey.Oid.Value;
        // Compared by value string, so "1.2.840.113549.1.1.1" takes the RSA case, and a null
        // Oid.Value falls to default.
        switch (publicKeyOidValue)
        {
            // RSA
            case AsymmetricAlgorithmOids.RSA:
            {
                if (getRSAPrivateKey is not null)
                {
                    using var privateKey = getRSAPrivateKey(certificate);
                    return func(privateKey, parameter);
                }

                break;
            }
            // DSA
            case AsymmetricAlgorithmOids.DSA:
            {
                if (getDSAPrivateKey is not null)
                {
                    using var privateKey = getDSAPrivateKey(certificate);
                    return func(privateKey, parameter);
                }

                break;
            }
            // ECDsa
            case AsymmetricAlgorithmOids.ECDsa:
            {
                if (getECDsaPrivateKey is not null)
                {
                    using var privateKey = getECDsaPrivateKey(certificate);
                    return func(privateKey, parameter);
                }

                break;
            }

            default:
                return func(null, parameter);
        }

        // Reached only when the matching delegate is null, and the key from PrivateKey is not
        // disposed here.
        return func(certificate.PrivateKey, parameter);
    }

    public static TResult? ExecuteOnPublicKey<TParam, TResult>(this X509Certificate2 certificate, TParam parameter,
        Func<AsymmetricAlgorithm?, TParam, TResult?> func)
    {
        var publicKeyOidValue = certificate.PublicKey.Oid.Value;
        switch (publicKeyOidValue)
        {
            // RSA
            case AsymmetricAlgorithmOids.RSA:
            {
                if (getRSAPublicKey is not null)
                {
                    using var publicKey = getRSAPublicKey(certificate);
                    return func(publicKey, parameter);
                }

                break;
            }
            // DSA
            case AsymmetricAlgorithmOids.DSA:
            {
                if (getDSAPublicKey is not null)
                {
                    using var publicKey = getDSAPublicKey(certificate);
                    return func(publicKey, parameter);
                }

                break;
            }
            // ECDsa
            case AsymmetricAlgorithmOids.ECDsa:
            {
                if (getECDsaPublicKey is not null)
                {
                    using var publicKey = getECDsaPublicKey(certificate);
                    return func(publicKey, parameter);
                }

                break;
            }

            default:
                return func(null, parameter);
        }

        // Reached only through a break, that is, for a known algorithm whose delegate is missing.
        // PublicKey.Key is passed without being disposed.
        return func(certificate.PublicKey.Key, parameter);
    }

    /// <summary>
    /// Looks up the instance methods on PublicKey by name with reflection on every call. When one
    /// is absent, the case breaks to publicKey.Key.
    /// </summary>
    public static TResult? ExecuteOnPublicKey<TParam, TResult>(this PublicKey publicKey, TParam parameter,
        Func<AsymmetricAlgorithm?, TParam, TResult?> func)
    {
        var publicKeyOidValue = publicKey.Oid.Value;
        switch (publicKeyOidValue)
        {
            // RSA
            case AsymmetricAlgorithmOids.RSA:
            {
                var method = typeof(PublicKey).GetMethod("GetRSAPublicKey");
                if (method is not null)
                {
                    // Invoked with no arguments, and the returned key is disposed after func
                    // returns.
                    using var publicKeyAlgorithm = (RSA?)method.Invoke(publicKey, null);
                    return func(publicKeyAlgorithm, parameter);
                }

                break;
            }
            // DSA
            case AsymmetricAlgorithmOids.DSA:
            {
                var method = typeof(PublicKey).GetMethod("GetDSAPublicKey");
                if (method is not null)
                {
                    using var publicKeyAlgorithm = (DSA?)method.Invoke(publicKey, null);
                    return func(publicKeyAlgorithm, parameter);
                }

                break;
            }
            // ECDsa
            case AsymmetricAlgorithmOids.ECDsa:
            {
                var method = typeof(PublicKey).GetMethod("GetECDsaPublicKey");
                if (method is not null)
                {
                    using var publicKeyAlgorithm = (ECDsa?)method.Invoke(publicKey, null);
                    return func(publicKeyAlgorithm, parameter);
                }

                break;
            }

            default:
                // Unknown algorithms pass null to func without trying publicKey.Key.
                return func(null, parameter);
        }

        return func(publicKey.Key, parameter);
    }
}
