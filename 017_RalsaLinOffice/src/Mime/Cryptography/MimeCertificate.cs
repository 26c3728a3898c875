/*
 * Wraps certificate data for MIME signing and exposes it as an IDigitalId that has only a public
 * certificate. The constructor keeps the raw bytes as Source. Data and PublicKeySize are fetched
 * from MimeCryptoService.Default when they are first needed and then cached. Equality and hashing
 * both go through Data, so two instances holding equal certificate data are equal. The IDigitalId
 * members report no password, default key storage and no external keys, and the external sign and
 * verify members throw.
 */
using RalsaLin.Office.Cryptography.X509;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security.Cryptography.X509Certificates;
using SR = System.Security.Cryptography;
#nullable disable
namespace RalsaLin.Office.Mime.Cryptography
{
  internal sealed class MimeCertificate : IEquatable<MimeCertificate>, RalsaLin.Office.Cryptography.IDigitalId
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private CertificateData data;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int publicKeySize;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal object Source { get; }

    /// <summary>
    /// Dereferences certificateData to read RawData, so the argument must be non-null.
    /// </summary>
    internal MimeCertificate(CertificateData certificateData)
    {
      this.data = certificateData;
      this.Source = (object) certificateData.RawData;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal CertificateData Data
    {
      get
      {
        // Only reached when the cached data is null; the constructor normally supplies it.
        if (this.data == null)
          this.data = MimeCryptoService.Default.GetCertificateData(this);
        return this.data;
      }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal int PublicKeySize
    {
      get
      {
        // Zero marks "not yet computed", so a service that returns 0 is queried again on every
        // read.
        if (this.publicKeySize == 0)
          this.publicKeySize = MimeCryptoService.Default.GetPublicKeySize(this);
        return this.publicKeySize;
      }
    }

    public bool Equals(MimeCertificate other)
    {
      if (other == null)
        return false;
      // Delegates to CertificateData.Equals, which fixes what equality means for certificates.
      return this.Data.Equals(other.Data);
    }

    public override bool Equals(object obj)
    {
      if (!(obj is MimeCertificate other))
        return false;
      return this.Equals(other);
    }

    /// <summary>
    /// Uses the same Data as Equals, which keeps equal certificates hashing alike.
    /// </summary>
    public override int GetHashCode() => this.Data.GetHashCode();

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    object RalsaLin.Office.Cryptography.IDigitalId.Source => this.Source;

    /// <summary>
    /// A bare certificate carries no password.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    object RalsaLin.Office.Cryptography.IDigitalId.Password => (object) null;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    X509KeyStorageFlags RalsaLin.Office.Cryptography.IDigitalId.KeyStorageFlags
    {
      get => X509KeyStorageFlags.DefaultKeySet;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool RalsaLin.Office.Cryptography.IDigitalId.HasExternalPrivateKey => false;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool RalsaLin.Office.Cryptography.IDigitalId.HasExternalPublicKey => false;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool RalsaLin.Office.Cryptography.IDigitalId.GenerateDigestInfoForExternal => false;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool RalsaLin.Office.Cryptography.IDigitalId.IsExternalPrivateKeyForDelaySign => false;

    /// <summary>
    /// A certificate alone has no private key to sign with, so external signing is not offered.
    /// </summary>
    byte[] RalsaLin.Office.Cryptography.IDigitalId.ExternalSignHash(
      byte[] hash,
      string hashAlgorithm,
      object rsaSignaturePadding)
    {
      throw new NotSupportedException();
    }

    bool RalsaLin.Office.Cryptography.IDigitalId.ExternalVerifyHash(
      byte[] hash,
      byte[] signature,
      string hashAlgorithm,
      object rsaSignaturePadding)
    {
      throw new NotSupportedException();
    }
  }
}
