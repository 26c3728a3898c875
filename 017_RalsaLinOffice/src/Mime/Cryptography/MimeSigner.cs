/*
 * Produces CMS signatures over a stream using a MimeDigitalId and a chosen hash algorithm. Each
 * constructor creates the identity first and then sets SHA256, so the hash setter can already read
 * the key type. ComputeSignature builds a CmsSigner from the identity and the hash name and passes
 * it, with the data, to MimeCryptoService.Default.
 */
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

#nullable disable
namespace RalsaLin.Office.Mime.Cryptography
{
  internal class MimeSigner
  {
    private MimeHashAlgorithm hashAlgorithm;

    /// <summary>
    /// A bad password or a key without a private part makes the MimeDigitalId constructor throw
    /// here.
    /// </summary>
    internal MimeSigner(byte[] digitalIdRawData, string digitalIdPassword)
    {
      Id = new MimeDigitalId(digitalIdRawData, digitalIdPassword);
      this.HashAlgorithm = MimeHashAlgorithm.SHA256;
    }

    internal MimeSigner(X509Certificate2 digitalId)
    {
      this.Id = new MimeDigitalId(digitalId);
      this.HashAlgorithm = MimeHashAlgorithm.SHA256;
    }

    internal MimeDigitalId Id { get; }

    /// <summary>
    /// Any request other than SHA1 becomes SHA1 when the key type OID is 1.2.840.10040.4.1, the DSA
    /// algorithm identifier. For example, setting SHA512 on such a key stores SHA1.
    /// </summary>
    internal MimeHashAlgorithm HashAlgorithm
    {
      get => this.hashAlgorithm;
      set
      {
        if (value != MimeHashAlgorithm.SHA1)
        {
          MimeDigitalId id = this.Id;
          // A null Id counts as no match, so the requested value is kept.
          if ((id != null ? (id.KeyType == "1.2.840.10040.4.1" ? 1 : 0) : 0) != 0)
            value = MimeHashAlgorithm.SHA1;
        }
        this.hashAlgorithm = value;
      }
    }

    /// <summary>
    /// With detached true, the default, the result is expected to hold the signature without
    /// embedding the data.
    /// </summary>
    public virtual byte[] ComputeSignature(Stream data, bool detached = true)
    {
      var signer = this.CreateCmsSigner();
      return MimeCryptoService.Default.GenerateCmsSignedData(signer, data, detached);
    }

    /// <summary>
    /// A new CmsSigner is built on every call, so changes to HashAlgorithm take effect on the next
    /// signature.
    /// </summary>
    private RalsaLin.Office.Cryptography.Cms.CmsSigner CreateCmsSigner()
    {
      // The hash is passed by its enum name, such as "SHA256", so those names must be ones the CMS
      // layer recognizes.
      return new RalsaLin.Office.Cryptography.Cms.CmsSigner()
      {
        DigitalId = this.Id,
        HashAlgorithm = this.hashAlgorithm.ToString()
      };
    }
  }
}
