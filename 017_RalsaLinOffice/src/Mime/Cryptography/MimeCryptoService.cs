/*
 * Provides the MIME layer's crypto service and maps digest algorithm OIDs to MimeHashAlgorithm
 * values. Default is a composite built from the platform's default CryptoService instances, and
 * the other MIME types reach it for certificate and key data and for CMS signing. ToHashAlgorithm
 * looks up a dotted OID string in a fixed table of four SHA entries.
 */
using System;
using System.Collections.Generic;
using System.Security.Cryptography;

#nullable disable
namespace RalsaLin.Office.Mime.Cryptography
{
  internal sealed class MimeCryptoService : RalsaLin.Office.Cryptography.CryptoService.CompositeCryptoService
  {
    /// <summary>
    /// Created once during type initialization and shared by every caller; MimeCertificate,
    /// MimeDigitalId and MimeSigner all use it.
    /// </summary>
    internal static readonly RalsaLin.Office.Cryptography.CryptoService Default = (RalsaLin.Office.Cryptography.CryptoService) new MimeCryptoService(RalsaLin.Office.Cryptography.CryptoService.DefaultInstances);
    /// <summary>
    /// Uses ordinal comparison, so an OID matches only if it is character-for-character identical.
    /// </summary>
    private static readonly Dictionary<string, MimeHashAlgorithm> hashAlgorithms = new Dictionary<string, MimeHashAlgorithm>((IEqualityComparer<string>) StringComparer.Ordinal)
    {
      {
        "1.3.14.3.2.26",
        MimeHashAlgorithm.SHA1
      },
      {
        "2.16.840.1.101.3.4.2.1",
        MimeHashAlgorithm.SHA256
      },
      {
        "2.16.840.1.101.3.4.2.2",
        MimeHashAlgorithm.SHA384
      },
      {
        "2.16.840.1.101.3.4.2.3",
        MimeHashAlgorithm.SHA512
      }
    };
    
    internal MimeCryptoService(RalsaLin.Office.Cryptography.CryptoService[] cryptoServices)
      : base(cryptoServices)
    {
    }

    public static MimeHashAlgorithm ToHashAlgorithm(string oid)
    {
      MimeHashAlgorithm hashAlgorithm;
      // Null and unlisted OIDs both map to Unknown instead of throwing.
      return oid != null && MimeCryptoService.hashAlgorithms.TryGetValue(oid, out hashAlgorithm) ? hashAlgorithm : MimeHashAlgorithm.Unknown;
    }
  }
}
