/*
 * Lists the attribute OIDs known by name and gathers them in a repository that
 * CryptoAttributeObject uses to attach friendly names.
 */
using System.Security.Cryptography;

namespace RalsaLin.Cryptography;

internal static class CryptoAttributeObjectOids
{
    public const string ContentType = "1.2.840.113549.1.9.3";
    public const string MessageDigest = "1.2.840.113549.1.9.4";
    public const string SigningTime = "1.2.840.113549.1.9.5";
    public const string AdobeRevocationInfoArchival = "1.2.840.113583.1.1.8";
    public const string SigningCertificate = "1.2.840.113549.1.9.16.2.12";
    public const string SigningCertificateV2 = "1.2.840.113549.1.9.16.2.47";
    public const string PolicyId = "1.2.840.113549.1.9.16.2.15";
    public const string TimeStampToken = "1.2.840.113549.1.9.16.2.14";

    /// <summary>
    /// Each constant's own identifier becomes its friendly name, so ToString of the SigningTime OID
    /// prints "1.2.840.113549.1.9.5 (SigningTime)". Seal returns the same instance unchanged.
    /// </summary>
    public static readonly OidRepository All = new OidRepository
    {
        { ContentType, nameof(ContentType) },
        { MessageDigest, nameof(MessageDigest) },
        { SigningTime, nameof(SigningTime) },
        { AdobeRevocationInfoArchival, nameof(AdobeRevocationInfoArchival) },
        { SigningCertificate, nameof(SigningCertificate) },
        { SigningCertificateV2, nameof(SigningCertificateV2) },
        { PolicyId, nameof(PolicyId) },
        { TimeStampToken, nameof(TimeStampToken) },
    }.Seal();
}
