/*
 * Writes a complete XML signature element: SignedInfo, SignatureValue, KeyInfo with the signer's
 * certificate, then every signature object. SignedInfo is built twice: once into the output, and
 * once standalone with an explicit namespace so that it can be signed. Each build recomputes every
 * object's digest through CalculateDigest. The hash name, identity, crypto service and padding are
 * read from CryptographyProperties at construction and used unchanged for all digests and for the
 * signature.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
namespace RalsaLin.Cryptography.Xml
{
    internal class XmlSignatureWriter
    {
        private readonly Signature signature;
        private readonly IDigitalId digitalId;
        private readonly CryptoService cryptoService;
        private readonly string hashAlgorithm;
        private readonly object rsaSignaturePadding;
        public XmlSignatureWriter(Signature signature, CryptographyProperties cryptographyProperties)
        {
            this.signature = signature;
            this.digitalId = cryptographyProperties.DigitalId;
            this.cryptoService = cryptographyProperties.CryptoService;
            this.hashAlgorithm = cryptographyProperties.HashAlgorithm;
            this.rsaSignaturePadding = cryptographyProperties.RsaSignaturePadding;
        }
        public void Write(Stream stream)
        {
            using var writer = new XmlTextWriter(stream, Encoding.UTF8);
            WriteSignature(writer);
        }
        private void WriteSignature(XmlWriter writer)
        {
            writer.WriteStartElement("Signature", "http://www.w3.org/2000/09/xmldsig#");
            writer.WriteAttributeString("Id", "signatureId");
            // writeNamespace is false here because SignedInfo inherits the namespace declared on
            // the Signature element.
            WriteSignedInfo(writer, false);
            // Sign rebuilds SignedInfo on its own, so the signed bytes match the SignedInfo just
            // written apart from the namespace attribute and the expanded empty tags.
            WriteSignatureValue(writer);
            WriteKeyInfo(writer);
            foreach (var obj in signature.Objects)
            {
                obj.Write(writer);
            }
            writer.WriteEndElement();
        }
        private void WriteSignedInfo(XmlWriter writer, bool writeNamespace)
        {
            writer.WriteStartElement("SignedInfo");
            if (writeNamespace)
            {
                writer.WriteAttributeString("xmlns", "http://www.w3.org/2000/09/xmldsig#");
            }
            writer.WriteStartElement("CanonicalizationMethod");
            writer.WriteAttributeString("Algorithm", XmlCanonicalizer.Method);
            writer.WriteEndElement();
            writer.WriteStartElement("SignatureMethod");
            // The signature method URI comes from the crypto service, given this identity and hash
            // name.
            writer.WriteAttributeString("Algorithm", cryptoService.GetSignatureAlgorithmIdentifier(digitalId, hashAlgorithm));
            writer.WriteEndElement();
            foreach (var signatureObject in signature.Objects)
            {
                WriteObjectReference(writer, signatureObject);
            }
            writer.WriteEndElement();
        }
        /// <summary>
        /// Each object's Reference carries its Type and URI plus a base64 digest computed with the
        /// same hash name as the signature.
        /// </summary>
        private void WriteObjectReference(XmlWriter writer, ISignatureObject o)
        {
            writer.WriteStartElement("Reference");
            writer.WriteAttributeString("Type", o.ReferenceType);
            writer.WriteAttributeString("URI", o.ReferenceURI);
            writer.WriteDigest(DigestMethods.FromFriendlyName(hashAlgorithm), Convert.ToBase64String(o.CalculateDigest(hashAlgorithm)));
            writer.WriteEndElement();
        }
        private void WriteSignatureValue(XmlWriter writer)
        {
            writer.WriteStartElement("SignatureValue");
            writer.WriteString(Sign());
            writer.WriteEndElement();
        }
        private void WriteKeyInfo(XmlWriter writer)
        {
            writer.WriteStartElement("KeyInfo");
            writer.WriteStartElement("X509Data");
            writer.WriteStartElement("X509Certificate");
            // Embeds the certificate's raw bytes as base64; the certificate is fetched from the
            // crypto service for this identity.
            writer.WriteString(Convert.ToBase64String(cryptoService.GetCertificateData(digitalId).RawData));
            writer.WriteEndElement();
            writer.WriteEndElement();
            writer.WriteEndElement();
        }
        /// <summary>
        /// Serializes SignedInfo alone with the xmldsig namespace, expands self-closing tags, signs
        /// the UTF-8 bytes and returns the signature as base64. UTF8Encoding(false) keeps a byte
        /// order mark out of the signed data.
        /// </summary>
        private string Sign()
        {
            using (var output = new MemoryStream())
            using (var writer = new XmlTextWriter(output, new UTF8Encoding(false)))
            {
                WriteSignedInfo(writer, true);
                writer.Flush();
                var xml = Encoding.UTF8.GetString(output.ToArray());
                var canonicalXml = XmlCanonicalizer.Canonicalize(xml);
                var canonicalBytes = Encoding.UTF8.GetBytes(canonicalXml);
                return Convert.ToBase64String(cryptoService.Sign(canonicalBytes, digitalId, hashAlgorithm, rsaSignaturePadding));
            }
        }
    }
}
