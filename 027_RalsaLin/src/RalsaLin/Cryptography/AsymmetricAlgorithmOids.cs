/*
 * Names the public-key algorithm OIDs that the certificate key helpers switch on, and maps them to
 * short names in a shared repository.
 */
using System.Security.Cryptography;

namespace RalsaLin.Cryptography;

internal static class AsymmetricAlgorithmOids
{
    public const string RSA = "1.2.840.113549.1.1.1";
    public const string DSA = "1.2.840.10040.4.1";
    public const string ECDsa = "1.2.840.10045.2.1";

    /// <summary>
    /// ECC is an extra name for the ECDsa value, and lookups by value still return "ECDsa".
    /// </summary>
    public static readonly OidRepository All = new OidRepository
    {
        { RSA, nameof(RSA) },
        { DSA, nameof(DSA) },
        { ECDsa, nameof(ECDsa) },
    }.AddFriendlyName("ECC", "1.2.840.10045.2.1").Seal();
}
