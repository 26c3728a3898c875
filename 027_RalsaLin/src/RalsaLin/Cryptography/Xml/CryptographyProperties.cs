/*
 * Bundles the inputs for producing a signature: the signing identity, the service that signs, the
 * hash algorithm name, an optional RSA padding object and the signature time. XmlSignatureWriter
 * copies all of these except SignatureTime.
 */
using System;
namespace RalsaLin.Cryptography.Xml
{
    internal class CryptographyProperties
    {
        public IDigitalId DigitalId { get; }
        public CryptoService CryptoService { get; }
        public string HashAlgorithm { get; }
        public object RsaSignaturePadding { get; }
        public DateTime SignatureTime { get; }
        public CryptographyProperties(IDigitalId digitalId, CryptoService cryptoService, string hashAlgorithm, object rsaSignaturePadding, DateTime signatureTime)
        {
            DigitalId = digitalId;
            CryptoService = cryptoService;
            this.HashAlgorithm = hashAlgorithm;
            this.RsaSignaturePadding = rsaSignaturePadding;
            this.SignatureTime = signatureTime;
        }
    }
}
