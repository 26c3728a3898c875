/*
 * Pairs a certificate's data with a flag telling whether a private key is available for it.
 */
using RalsaLin.Cryptography.X509;

namespace RalsaLin.Cryptography;

internal sealed class DigitalIdData
{
    public bool HasPrivateKey { get; }

    public CertificateData CertificateData { get; }

    internal DigitalIdData(bool hasPrivateKey, CertificateData certificateData)
    {
        this.HasPrivateKey = hasPrivateKey;
        this.CertificateData = certificateData;
    }
}
