/*
 * Builds the XML object that a package signature references, which carries an optional
 * SignatureInfoV1 block (comments, text and image) and an optional SignatureInfoV2 block (two
 * address strings) in the Office digital signature namespace. The constructor wraps a
 * BasicSignatureObject with the id idOfficeObject and registers one signature property on it,
 * passing WriteSignatureProperty as that property's writer. ReferenceType, ReferenceURI,
 * CalculateDigest and Write all delegate to the wrapped object. The five inputs are stored once
 * and never change, so the outcome of IsEmpty is fixed at construction.
 */
using RalsaLin.Cryptography.Xml;
using System;
using System.Xml;

namespace RalsaLin.Packaging.Cryptography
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
		private BasicSignatureObject basicSignatureObject;
		public IdOfficeObject(string signatureComments, string signatureText, byte[] signatureImage, string address1, string address2)
		{
			this.signatureComments = signatureComments;
			this.signatureText = signatureText;
			this.signatureImage = signatureImage;
			this.address1 = address1;
			this.address2 = address2;
			basicSignatureObject = new BasicSignatureObject(OfficeObjectId);
			// The property is created with its own id and the target "#signatureId". Its content
			// is produced by the method group passed here, which reads the stored fields when it
			// is invoked.
			basicSignatureObject.SignatureProperties.Add(new SignatureProperty(OfficeSignaturePropertyId, "#signatureId", WriteSignatureProperty));
		}
		public bool IsEmpty
		{
			get
			{
				// True only when all five inputs are null. The checks test for null only, so an
				// empty string or an empty image array still counts as present.
				return !HasSignatureInfoV1() && !HasSignatureInfoV2();
			}
		}
		public string ReferenceType
		{
			get
			{
				return basicSignatureObject.ReferenceType;
			}
		}
		public string ReferenceURI
		{
			get
			{
				return basicSignatureObject.ReferenceURI;
			}
		}
		public byte[] CalculateDigest(string hashAlgorithm)
		{
			return basicSignatureObject.CalculateDigest(hashAlgorithm);
		}
		public void Write(XmlWriter writer)
		{
			basicSignatureObject.Write(writer);
		}
		/// <summary>
		/// The V1 block is written before the V2 block. Each block appears only when at least one
		/// of its fields is non-null, so with every input null this writes nothing.
		/// </summary>
		public void WriteSignatureProperty(XmlWriter writer)
		{
			if (HasSignatureInfoV1())
			{
				WriteSignatureInfoV1(writer);
			}
			if (HasSignatureInfoV2())
			{
				WriteSignatureInfoV2(writer);
			}
		}
		private void WriteSignatureInfoV1(XmlWriter writer)
		{
			writer.WriteStartElement("SignatureInfoV1", OfficeSignatureNamespace);
			if (signatureComments != null)
			{
				writer.WriteElement("SignatureComments", signatureComments);
			}
			if (signatureText != null)
			{
				writer.WriteElement("SignatureText", signatureText);
			}
			if (signatureImage != null)
			{
				// The image bytes are stored as Base64 text. A zero-length array is not null, so
				// it still produces an empty SignatureImage element.
				writer.WriteElement("SignatureImage", Convert.ToBase64String(signatureImage));
			}
			// SignatureType is written as "1" in every V1 block, whichever optional fields are
			// present.
			writer.WriteElement("SignatureType", "1");
			writer.WriteEndElement();
		}
		private void WriteSignatureInfoV2(XmlWriter writer)
		{
			writer.WriteStartElement("SignatureInfoV2", OfficeSignatureNamespace);
			if (address1 != null)
			{
				writer.WriteElement("Address1", address1);
			}
			if (address2 != null)
			{
				writer.WriteElement("Address2", address2);
			}
			writer.WriteEndElement();
		}
		private bool HasSignatureInfoV1()
		{
			return signatureComments != null || signatureText != null || signatureImage != null;
		}
		private bool HasSignatureInfoV2()
		{
			return address1 != null || address2 != null;
		}
	}
}
