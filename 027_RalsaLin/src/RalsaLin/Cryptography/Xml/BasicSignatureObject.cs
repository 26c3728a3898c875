/*
 * Represents the Object element of an XML signature, holding an optional Manifest of references
 * and optional SignatureProperties. It also computes the digest that the enclosing signature's
 * Reference records. Write emits the element inside the Signature. CalculateDigest serializes it
 * alone with an explicit xmldsig namespace, expands self-closing tags through XmlCanonicalizer and
 * hashes the UTF-8 bytes. Empty lists produce no wrapper element, and ReferenceURI points at the
 * Id attribute written on the element.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
namespace RalsaLin.Cryptography.Xml
{
    internal class BasicSignatureObject : ISignatureObject
    {
        /// <summary>
        /// Used as the Type attribute of the Reference that the signature writer puts in SignedInfo
        /// for this object.
        /// </summary>
        public const string ObjectType = "http://www.w3.org/2000/09/xmldsig#Object";
        public IList<Reference> Manifest { get; } = new List<Reference>();
        public IList<SignatureProperty> SignatureProperties { get; } = new List<SignatureProperty>();
        private string id;
        public BasicSignatureObject(string id)
        {
            this.id = id;
        }
        /// <summary>
        /// This returns true when the object has neither Manifest references nor
        /// SignatureProperties.
        /// </summary>
        public bool IsEmpty => Manifest.Count == 0 && SignatureProperties.Count == 0;
        public string ReferenceType => ObjectType;
        /// <summary>
        /// A same-document fragment matching the Id attribute; for example, id "obj1" gives
        /// "#obj1".
        /// </summary>
        public string ReferenceURI => "#" + id;
        /// <summary>
        /// Leaves out the namespace declaration because the element inherits the xmldsig default
        /// namespace from the enclosing Signature element.
        /// </summary>
        public void Write(XmlWriter writer)
        {
            Write(writer, false);
        }
        /// <summary>
        /// writeNamespace is true only on the digest path, so the standalone text carries the same
        /// namespace the element has when nested.
        /// </summary>
        private void Write(XmlWriter writer, bool writeNamespace)
        {
            writer.WriteStartElement("Object");
            if (writeNamespace)
            {
                writer.WriteAttributeString("xmlns", "http://www.w3.org/2000/09/xmldsig#");
            }
            if (id != null)
            {
                writer.WriteAttributeString("Id", id);
            }
            // Manifest is written before SignatureProperties; changing this order changes the
            // serialized bytes and so the digest.
            WriteManifest(writer, Manifest);
            WriteSignatureProperties(writer, SignatureProperties);
            writer.WriteEndElement();
        }
        private static void WriteManifest(XmlWriter writer, IList<Reference> manifest)
        {
            if (manifest.Count == 0)
            {
                return;
            }
            writer.WriteStartElement("Manifest");
            foreach (var reference in manifest)
            {
                WriteReference(writer, reference);
            }
            writer.WriteEndElement();
        }
        private static void WriteReference(XmlWriter writer, Reference reference)
        {
            writer.WriteStartElement("Reference");
            if (reference.Uri != null)
            {
                writer.WriteAttributeString("URI", reference.Uri);
            }
            WriteTransforms(writer, reference.Transforms);
            // DigestMethod and DigestValue are written as siblings after Transforms. DigestValue
            // is written as given, so it must already be encoded text.
            writer.WriteDigest(reference.DigestMethod, reference.DigestValue);
            writer.WriteEndElement();
        }
        private static void WriteTransforms(XmlWriter writer, IList<Transform> transforms)
        {
            if (transforms.Count == 0)
            {
                return;
            }
            writer.WriteStartElement("Transforms");
            foreach (var transform in transforms)
            {
                writer.WriteStartElement("Transform");
                writer.WriteAttributeString("Algorithm", transform.Algorithm);
                // The callback writes any child content inside this Transform element before the
                // element is closed.
                transform.AdditionalContent?.Invoke(writer);
                writer.WriteEndElement();
            }
            writer.WriteEndElement();
        }
        private static void WriteSignatureProperties(XmlWriter writer, IList<SignatureProperty> signatureProperties)
        {
            if (signatureProperties.Count == 0)
            {
                return;
            }
            writer.WriteStartElement("SignatureProperties");
            foreach (var signatureProperty in signatureProperties)
            {
                WriteSignatureProperty(writer, signatureProperty);
            }
            writer.WriteEndElement();
        }
        private static void WriteSignatureProperty(XmlWriter writer, SignatureProperty signatureProperty)
        {
            writer.WriteStartElement("SignatureProperty");
            if (signatureProperty.Id != null)
            {
                writer.WriteAttributeString("Id", signatureProperty.Id);
            }
            // Target is written unconditionally; SignatureProperty's constructor rejects null, so
            // the value is never missing.
            writer.WriteAttributeString("Target", signatureProperty.Target);
            signatureProperty.ContentWriter?.Invoke(writer);
            writer.WriteEndElement();
        }
        /// <summary>
        /// hashAlgorithm is a name that HashAlgorithm.Create understands, such as "SHA256". The
        /// signature writer passes the same name to DigestMethods.FromFriendlyName, so the URI it
        /// writes and the hash computed here come from one string.
        /// </summary>
        public byte[] CalculateDigest(string hashAlgorithm)
        {
            var xml = WriteObjectToString();
            var canonical = XmlCanonicalizer.Canonicalize(xml);
            return Digest(canonical, hashAlgorithm);
        }
        private string WriteObjectToString()
        {
            using var output = new MemoryStream();
            // UTF8Encoding(false) writes no byte order mark, so no BOM character reaches the
            // string or the digested bytes.
            using var writer = new XmlTextWriter(output, new UTF8Encoding(false));
            Write(writer, true);
            writer.Flush();
            return Encoding.UTF8.GetString(output.ToArray());
        }
        private byte[] Digest(string str, string hashAlgorithm)
        {
            var digester = HashAlgorithm.Create(hashAlgorithm);
            var buffer = Encoding.UTF8.GetBytes(str);
            return digester.ComputeHash(buffer);
        }
    }
}
