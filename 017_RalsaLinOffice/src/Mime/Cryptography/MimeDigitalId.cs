/*
 * Holds a signing identity made from a PKCS#12 byte array plus password, or from an
 * X509Certificate2. The constructors hand this object to MimeCryptoService.Default to read its
 * digital id data, reject any source that lacks a private key, and keep a MimeCertificate built
 * from the returned certificate data. The Certificate setter can later replace the source with a
 * certificate's raw data, but only when no certificate is held yet. The IDigitalId members expose
 * the source, password and storage flags to the crypto service and report every key as local.
 */
using RalsaLin.Office.Cryptography.X509;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security.Cryptography.X509Certificates;
using RalsaLin.Office.Cryptography;
using SR = System.Security.Cryptography;

#nullable disable
namespace RalsaLin.Office.Mime.Cryptography
{
  internal class MimeDigitalId : IDigitalId
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private object source;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly object password;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly X509KeyStorageFlags keyStorageFlags;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly bool hasPrivateKey;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private MimeCertificate certificate;

    /// <summary>
    /// Because the constructors always assign a certificate, the setter's "already set" check fails
    /// for any instance they create.
    /// </summary>
    internal MimeCertificate Certificate
    {
      get => this.certificate;

      [param: DisallowNull]
      set
      {
        if (this.certificate != null)
          throw new InvalidOperationException("The MimeDigitalId.Certificate property is already set.");
        if (value == null)
          throw new ArgumentNullException(nameof (value));
        this.certificate = value;
        // Switches the source to the certificate's raw bytes so that later crypto calls read from
        // the new certificate.
        this.source = ((IDigitalId) value).Source;
      }
    }

    /// <summary>
    /// Sets source and password before calling GetDigitalIdData, because that call reads them back
    /// through the IDigitalId members. The key storage flags still hold their default value at this
    /// point.
    /// </summary>
    private MimeDigitalId(object source, object password)
    {
      if (source == null)
        throw new InvalidOperationException("Source certificate cannot be null.");
      this.source = source;
      this.password = password;
      DigitalIdData digitalIdData = MimeCryptoService.Default.GetDigitalIdData((IDigitalId) this);
      // Identities without a private key are refused, which is why hasPrivateKey is always true
      // for a constructed instance.
      if (!digitalIdData.HasPrivateKey)
        throw new InvalidOperationException("Provided certificate doesn't have a private key.");
      this.hasPrivateKey = true;
      this.certificate = new MimeCertificate(digitalIdData.CertificateData);
    }

    /// <summary>
    /// The chained constructor runs first and performs the full private-key check. This body then
    /// assigns DefaultKeySet and asks the service for the digital id data again with that flag in
    /// place, repeating the same private-key check.
    /// </summary>
    internal MimeDigitalId(byte[] rawData, string password)
      : this((object) rawData, (object) password)
    {
      this.source = (object) rawData;
      this.password = (object) password;
      this.keyStorageFlags = X509KeyStorageFlags.DefaultKeySet;
      DigitalIdData digitalIdData = MimeCryptoService.Default.GetDigitalIdData((IDigitalId) this);
      if (!digitalIdData.HasPrivateKey)
        throw new InvalidOperationException("Provided certificate doesn't have a private key.");
      this.hasPrivateKey = true;
      this.certificate = new MimeCertificate(digitalIdData.CertificateData);
    }

    /// <summary>
    /// Passes no password; the key storage flags stay at the enum default, which is DefaultKeySet.
    /// </summary>
    internal MimeDigitalId(X509Certificate2 source)
      : this((object) source, (object) null)
    {
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected virtual bool GenerateDigestInfoForExternal => false;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal virtual string KeyType
    {
      get
      {
        // Copied to a local so that the null check and the read see the same reference.
        MimeCertificate certificate = this.certificate;
        // Returns the public key type OID string, which MimeSigner compares with a fixed OID when
        // picking the hash.
        return certificate == null ? (string) null : certificate.Data.PublicKeyType.Value;
      }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    object IDigitalId.Source => this.source;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    object IDigitalId.Password => this.password;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    X509KeyStorageFlags IDigitalId.KeyStorageFlags => this.keyStorageFlags;

    /// <summary>
    /// Since hasPrivateKey is always true after construction, this reports false.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IDigitalId.HasExternalPrivateKey => !this.hasPrivateKey;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IDigitalId.HasExternalPublicKey => false;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IDigitalId.GenerateDigestInfoForExternal => this.GenerateDigestInfoForExternal;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IDigitalId.IsExternalPrivateKeyForDelaySign => false;

    /// <summary>
    /// Every key is local here, so no external signing or verifying path is provided.
    /// </summary>
    byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
    {
      throw new NotSupportedException();
    }

    bool IDigitalId.ExternalVerifyHash(
      byte[] hash,
      byte[] signature,
      string hashAlgorithm,
      object rsaSignaturePadding)
    {
      throw new NotSupportedException();
    }
  }
}
