/*
 * Carries the options for signing a DOCX file and turns them into XML signature properties. Each
 * read of XmlSignatureProperties builds new cryptography properties with a SHA512 digest and the
 * current UTC time, then pairs them with a lazily produced list of signature objects. An office
 * signature object is always produced, and a XAdES object is added when advanced electronic
 * signatures are enabled, which is the default.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Cryptography.Xml;
using RalsaLin.Cryptography.Xml.Xades;
using RalsaLin.Document.Security;
using RalsaLin.Packaging.Cryptography;

namespace RalsaLin.Document
{
	public class DocxDigitalSignatureSaveOptions : DigitalSignatureSaveOptions
	{
		public Boolean IsAdvancedElectronicSignature { get; set; } = true;

		public DigitalSignatureCommitmentType CommitmentType { get; set; }

		public String SignerRole { get; set; }

		public IList<Certificate> Certificates { get; } = new List<Certificate>();

		public String Address { get; set; }

		public String Address2 { get; set; }

		public String City { get; set; }

		public String State { get; set; }

		public String PostalCode { get; set; }

		public String Country { get; set; }

		internal XmlSignatureProperties XmlSignatureProperties
		{
			get
			{
				String digestAlgorithm = "SHA512";
				// A new instance is built on every read, so each one carries the time of that
				// read.
				CryptographyProperties cryptographyProperties = new CryptographyProperties(this, DocumentCryptoService.Default, digestAlgorithm, null, DateTime.UtcNow);
				IEnumerable<ISignatureObject> signatureObjects = GetSignatureObjects(cryptographyProperties);
				return new XmlSignatureProperties(cryptographyProperties, signatureObjects);
			}
		}

		private IEnumerable<ISignatureObject> GetSignatureObjects(CryptographyProperties cryptographyProperties)
		{
			// Both yields run only when the sequence is enumerated; a null Reason becomes an empty
			// string here but is passed unchanged to the XAdES object.
			yield return new IdOfficeObject((Reason ?? ""), null, null, Address, Address2);
			if (IsAdvancedElectronicSignature)
				yield return new XadesSignatureObject(cryptographyProperties, Reason, City, State, PostalCode, Country, SignerRole, (RalsaLin.Cryptography.Xml.Xades.CommitmentType)CommitmentType, Certificates.Select(cert => (RalsaLin.Cryptography.IDigitalId)cert).ToList());
		}
	}
}
