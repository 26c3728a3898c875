/*
 * Calls RSA.VerifyHash(byte[] hash, byte[] signature, HashAlgorithmName, RSASignaturePadding)
 * through reflection, in the same two steps as RSASignHash. CreateInstance runs once during type
 * initialization and checks the overload's shape. The generic subclass, closed over the runtime
 * name and padding types, then caches an open delegate, the name constructor and the two padding
 * values. Instance is null when the overload is missing or has another shape.
 */
using System;
using System.Reflection;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography;

internal abstract class RSAVerifyHash
{
    /// <summary>
    /// Null means verification through this path is unavailable, and callers must test it before
    /// use.
    /// </summary>
    public static readonly RSAVerifyHash? Instance = CreateInstance();

    protected RSAVerifyHash()
    {
    }

    public abstract bool VerifyHash(RSA rsa, byte[] hash, byte[] signature, string hashAlgorithm,
        object? rsaSignaturePadding);

    private static RSAVerifyHash? CreateInstance()
    {
        // Looked up by name and the byte[] hash and signature parameters, so other overloads are skipped.
        var verifyHash = Array.Find(typeof(RSA).GetMethods(), m => m.Name == "VerifyHash" &&
            m.GetParameters() is { Length: 4 } p &&
            p[0].ParameterType == typeof(byte[]) &&
            p[1].ParameterType == typeof(byte[]));
        if (verifyHash is null)
        {
            return null;
        }

        var ps = verifyHash.GetParameters();
        // The hash name and padding sit at indexes 2 and 3 here, one later than in SignHash,
        // because the signature comes second. The return type must be bool.
        if (ps.Length is 4 &&
            ps[0].ParameterType == typeof(byte[]) &&
            ps[1].ParameterType == typeof(byte[]) &&
            ps[2].ParameterType.FullName == "System.Security.Cryptography.HashAlgorithmName" &&
            ps[3].ParameterType.FullName == "System.Security.Cryptography.RSASignaturePadding" &&
            verifyHash.ReturnType == typeof(bool))
        {
            return (RSAVerifyHash)Activator.CreateInstance(
                typeof(RSAVerifyHash<,>).MakeGenericType(ps[2].ParameterType, ps[3].ParameterType));
        }

        return null;
    }
}

internal sealed class RSAVerifyHash<THashAlgorithmName, TRSASignaturePadding> : RSAVerifyHash
{
    private readonly Func<RSA, byte[], byte[], THashAlgorithmName, TRSASignaturePadding, bool> verifyHashFunc;
    private readonly ConstructorInfo hashAlgorithmNameConstructor;
    private readonly TRSASignaturePadding pkcs1;
    private readonly TRSASignaturePadding pss;

    public RSAVerifyHash()
    {
        // Fetches the exact overload by its four parameter types; the null-forgiving operator
        // relies on CreateInstance having already found it.
        var verifyHash = typeof(RSA).GetMethod("VerifyHash",
            new[] { typeof(byte[]), typeof(byte[]), typeof(THashAlgorithmName), typeof(TRSASignaturePadding) })!;
        var ps = verifyHash.GetParameters();
        this.verifyHashFunc = (Func<RSA, byte[], byte[], THashAlgorithmName, TRSASignaturePadding, bool>)
            Delegate.CreateDelegate(
                typeof(Func<RSA, byte[], byte[], THashAlgorithmName, TRSASignaturePadding, bool>), verifyHash);
        this.hashAlgorithmNameConstructor = ps[2].ParameterType.GetConstructor(new[] { typeof(string) })!;
        this.pkcs1 = (TRSASignaturePadding)ps[3].ParameterType.GetProperty("Pkcs1")!
            .GetValue(null, null)!;
        this.pss = (TRSASignaturePadding)ps[3].ParameterType.GetProperty("Pss")!
            .GetValue(null, null)!;
    }

    public override bool VerifyHash(RSA rsa, byte[] hash, byte[] signature, string hashAlgorithm,
        object? rsaSignaturePadding)
    {
        // Returns the bool from RSA.VerifyHash unchanged. Padding is PSS only for a value whose
        // ToString() is "Pss", otherwise PKCS#1, and the hash name is rebuilt from the string on
        // every call.
        return this.verifyHashFunc.Invoke(
            rsa,
            hash,
            signature,
            (THashAlgorithmName)this.hashAlgorithmNameConstructor.Invoke(new object?[] { hashAlgorithm }),
            rsaSignaturePadding?.ToString() is "Pss" ? this.pss : this.pkcs1);
    }
}
