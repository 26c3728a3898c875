/*
 * Builds the signature object that carries signer details inside an XML signature. The constructor
 * wraps a BasicSignatureObject under a fixed object id and registers one signature property, whose
 * content WriteSignatureProperty produces when that property is written. ReferenceType,
 * ReferenceURI, CalculateDigest and Write all forward to the inner object, so the digest and the
 * written XML come from the same source. The five signer fields are optional. SignatureInfoV1
 * appears when comments, text or image is set, and SignatureInfoV2 appears when either address
 * line is set. IsEmpty is true when neither block would be written.
 */
using System;
using System.Xml;
using RalsaLin.Office.Cryptography.Xml;

namespace RalsaLin.Office.Packaging.Cryptography
{
    internal class IdOfficeObject : ISignatureObject
    {
        public const string OfficeObjectId = "idOfficeObject";
        public const string OfficeSignaturePropertyId = "idOfficeV1Details";

        public const string OfficeSignatureNamespace = "http://schemas.microsoft.com/office/2006/digsig";

        private readonly string signatureComments;
        private readonly string signatureText;
        private readonly byte[] signatureImage;
        private readonly string address1;
        private readonly string address2;

        /// <summary>
        /// Holds the Object element and its single signature property. It is built once in the
        /// constructor, and every public member delegates to it.
        /// </summary>
        private BasicSignatureObject basicSignatureObject;

        public IdOfficeObject(string signatureComments, string signatureText, byte[] signatureImage, string address1, string address2)
        {
            this.signatureComments = signatureComments;
            this.signatureText = signatureText;
            this.signatureImage = signatureImage;
            this.address1 = address1;
            this.address2 = address2;

            this.basicSignatureObject = new BasicSignatureObject(OfficeObjectId);

            // The property gets a callback rather than fixed content, so the SignatureInfo
            // elements are produced from the fields only when the inner object invokes it.
            this.basicSignatureObject.SignatureProperties.Add(new SignatureProperty(
                OfficeSignaturePropertyId,
                "#signatureId",
                this.WriteSignatureProperty));
        }

        public bool IsEmpty
        {
            get { return !this.HasSignatureInfoV1() && !this.HasSignatureInfoV2(); }
        }

        public string ReferenceType
        {
            get { return this.basicSignatureObject.ReferenceType; }
        }

        public string ReferenceURI
        {
            get { return this.basicSignatureObject.ReferenceURI; }
        }

        public byte[] CalculateDigest(string hashAlgorithm)
        {
            return this.basicSignatureObject.CalculateDigest(hashAlgorithm);
        }

        public void Write(XmlWriter writer)
        {
            this.basicSignatureObject.Write(writer);
        }

        /// <summary>
        /// Writes nothing when all five fields are null. Otherwise it writes V1 and then V2, in
        /// that order, each only if it has data.
        /// </summary>
        public void WriteSignatureProperty(XmlWriter writer)
        {
            if (this.HasSignatureInfoV1())
            {
                this.WriteSignatureInfoV1(writer);
            }

            if (this.HasSignatureInfoV2())
            {
                this.WriteSignatureInfoV2(writer);
            }
        }

        private void WriteSignatureInfoV1(XmlWriter writer)
        {
            writer.WriteStartElement("SignatureInfoV1", OfficeSignatureNamespace);

            if (this.signatureComments != null)
            {
                writer.WriteElement("SignatureComments", this.signatureComments);
            }

            if (this.signatureText != null)
            {
                writer.WriteElement("SignatureText", this.signatureText);
            }

            if (this.signatureImage != null)
            {
                // The image bytes are stored as Base64 text inside the element.
                writer.WriteElement("SignatureImage", Convert.ToBase64String(this.signatureImage));
            }

            // SignatureType is written as 1 whenever the V1 block is written, even when only
            // comments are set.
            writer.WriteElement("SignatureType", "1");

            writer.WriteEndElement();
        }

        private void WriteSignatureInfoV2(XmlWriter writer)
        {
            writer.WriteStartElement("SignatureInfoV2", OfficeSignatureNamespace);

            if (this.address1 != null)
            {
                writer.WriteElement("Address1", this.address1);
            }

            if (this.address2 != null)
            {
                writer.WriteElement("Address2", this.address2);
            }

            writer.WriteEndElement();
        }

        private bool HasSignatureInfoV1()
        {
            // Any one of the three V1 fields being non-null is enough to emit the V1 block.
            return this.signatureComments != null || this.signatureText != null || this.signatureImage != null;
        }

        private bool HasSignatureInfoV2()
        {
            // Either address line alone is enough to emit the V2 block.
            return this.address1 != null || this.address2 != null;
        }
    }
}
