/*
 * Maps digest algorithm OIDs to names, gives digest lengths in bytes by short name, and computes
 * digests through HashAlgorithm.Create. Each ComputeHash call creates and disposes its own hash
 * object, so calls share no state.
 */
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography;

internal static class HashAlgorithmOids
{
    public const string MD5 = "1.2.840.113549.2.5";
    public const string RIPEMD160 = "1.3.36.3.2.1";
    public const string SHA1 = "1.3.14.3.2.26";
    public const string SHA256 = "2.16.840.1.101.3.4.2.1";
    public const string SHA384 = "2.16.840.1.101.3.4.2.2";
    public const string SHA512 = "2.16.840.1.101.3.4.2.3";

    /// <summary>
    /// Keyed by identifier names such as "SHA256", not by OID values or the hyphenated aliases, so
    /// GetHashSize("SHA-256") returns -1.
    /// </summary>
    private static readonly Dictionary<string, int> hashSizes = new Dictionary<string, int>
    {
        { nameof(MD5), 16 },
        { nameof(RIPEMD160), 20 },
        { nameof(SHA1), 20 },
        { nameof(SHA256), 32 },
        { nameof(SHA384), 48 },
        { nameof(SHA512), 64 },
    };

    public static int GetHashSize(string? hashAlgorithm)
    {
        // A name that is not in the table gives -1 rather than throwing. A null argument reaches
        // Dictionary.TryGetValue, which throws ArgumentNullException.
        if (!hashSizes.TryGetValue(hashAlgorithm!, out var size))
        {
            return -1;
        }

        return size;
    }

    public static byte[] ComputeHash(string hashName, Stream inputStream)
    {
        using var hashAlgorithm = HashAlgorithm.Create(hashName)!;
        return hashAlgorithm.ComputeHash(inputStream);
    }

    public static byte[] ComputeHash(string hashName, byte[] buffer, int offset, int count)
    {
        using var hashAlgorithm = HashAlgorithm.Create(hashName)!;
        return hashAlgorithm.ComputeHash(buffer, offset, count);
    }

    public static byte[] ComputeHash(string hashName, byte[] buffer)
    {
        using var hashAlgorithm = HashAlgorithm.Create(hashName)!;
        return hashAlgorithm.ComputeHash(buffer);
    }

    /// <summary>
    /// The hyphenated aliases resolve by name to the same OIDs, while lookups by value keep
    /// returning the names added first, such as "SHA256".
    /// </summary>
    public static readonly OidRepository All = new OidRepository
    {
        { MD5, nameof(MD5) },
        { RIPEMD160, nameof(RIPEMD160) },
        { SHA1, nameof(SHA1) },
        { SHA256, nameof(SHA256) },
        { SHA384, nameof(SHA384) },
        { SHA512, nameof(SHA512) },
    }.AddFriendlyName("RIPEMD-160", RIPEMD160).AddFriendlyName("SHA-1", SHA1)
        .AddFriendlyName("SHA-256", SHA256).AddFriendlyName("SHA-384", SHA384).AddFriendlyName("SHA-512", SHA512)
        .Seal();
}
