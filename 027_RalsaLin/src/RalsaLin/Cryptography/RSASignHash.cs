/*
 * Calls RSA.SignHash(byte[], HashAlgorithmName, RSASignaturePadding) without naming those two
 * types at compile time. CreateInstance finds the overload by reflection when the type is first
 * used. The generic subclass, closed over the types it found, then binds a typed delegate and
 * reads the Pkcs1 and Pss padding values once. Instance stays null when no matching overload
 * exists, so callers must check it before signing.
 */
using System;
using System.Reflection;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography;

internal abstract class RSASignHash
{
    public static readonly RSASignHash? Instance = CreateInstance();

    protected RSASignHash()
    {
    }

    public abstract byte[] SignHash(RSA rsa, byte[] hash, string hashAlgorithm, object? rsaSignaturePadding);

    private static RSASignHash? CreateInstance()
    {
        // Picks the public SignHash overload taking three parameters with a byte[] hash first, since
        // several public SignHash overloads may exist.
        var signHash = Array.Find(typeof(RSA).GetMethods(), m => m.Name == "SignHash" &&
            m.GetParameters() is { Length: 3 } mp && mp[0].ParameterType == typeof(byte[]));
        if (signHash is null)
        {
            return null;
        }

        var ps = signHash.GetParameters();
        // The parameter types are matched by full name and the return type must be byte[]; any
        // other shape leaves Instance null.
        if (ps.Length is 3 &&
            ps[0].ParameterType == typeof(byte[]) &&
            ps[1].ParameterType.FullName == "System.Security.Cryptography.HashAlgorithmName" &&
            ps[2].ParameterType.FullName == "System.Security.Cryptography.RSASignaturePadding" &&
            signHash.ReturnType == typeof(byte[]))
        {
            return (RSASignHash)Activator.CreateInstance(typeof(RSASignHash<,>).MakeGenericType(ps[1].ParameterType,
                ps[2].ParameterType));
        }

        return null;
    }
}

internal sealed class RSASignHash<THashAlgorithmName, TRSASignaturePadding> : RSASignHash
{
    private readonly Func<RSA, byte[], THashAlgorithmName, TRSASignaturePadding, byte[]> signHashFunc;
    private readonly ConstructorInfo hashAlgorithmNameConstructor;
    private readonly TRSASignaturePadding pkcs1;
    private readonly TRSASignaturePadding pss;

    public RSASignHash()
    {
        var signHash = typeof(RSA).GetMethod("SignHash",
            new[] { typeof(byte[]), typeof(THashAlgorithmName), typeof(TRSASignaturePadding) })!;
        var ps = signHash.GetParameters();
        // Binding an instance method to a Func whose first parameter is RSA gives an open
        // delegate, so each call supplies the RSA object.
        this.signHashFunc = (Func<RSA, byte[], THashAlgorithmName, TRSASignaturePadding, byte[]>)
            Delegate.CreateDelegate(
                typeof(Func<RSA, byte[], THashAlgorithmName, TRSASignaturePadding, byte[]>),
                signHash);
        this.hashAlgorithmNameConstructor = ps[1].ParameterType.GetConstructor(new[] { typeof(string) })!;
        this.pkcs1 = (TRSASignaturePadding)ps[2].ParameterType.GetProperty("Pkcs1")!
            .GetValue(null, null)!;
        this.pss = (TRSASignaturePadding)ps[2].ParameterType.GetProperty("Pss")!
            .GetValue(null, null)!;
    }

    public override byte[] SignHash(RSA rsa, byte[] hash, string hashAlgorithm, object? rsaSignaturePadding)
    {
        // A new HashAlgorithmName is built from the string on each call, e.g. "SHA256". Padding is
        // PSS only when rsaSignaturePadding.ToString() is "Pss", and null or any other value
        // selects PKCS#1.
        return this.signHashFunc(
            rsa,
            hash,
            (THashAlgorithmName)this.hashAlgorithmNameConstructor.Invoke(new object?[] { hashAlgorithm }),
            rsaSignaturePadding?.ToString() is "Pss" ? this.pss : this.pkcs1);
    }
}
