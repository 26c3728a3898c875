/*
 * Emits the XAdES QualifyingProperties block of an XML signature and computes the digest that the
 * signature's reference to it covers. Write produces an Object element holding SignedProperties,
 * followed by UnsignedProperties when certificates are to be embedded. CalculateDigest renders
 * SignedProperties again into a standalone string, then canonicalizes and hashes it. Both paths go
 * through WriteSignedProperties, with only the writeNamespace flag differing, so any change there
 * affects what is emitted and what is digested alike. Every value comes from fields set once in
 * the constructor.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;

namespace RalsaLin.Cryptography.Xml.Xades
{
	/// <summary>
	/// Writes the Xades qualifying properties of an XML signature.
	/// </summary>
	internal class XadesSignatureObject : ISignatureObject
	{
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref='XadesSignatureObject'/> class.
		/// </summary>
		public XadesSignatureObject(CryptographyProperties cryptographyProperties, string reason, string city, string stateOrProvince, string postalCode, string countryName, string signerRole, CommitmentType commitmentType, IList<IDigitalId> embeddedCertificates)
		{
			this.cryptographyProperties = cryptographyProperties;
			this.reason = reason;
			this.city = city;
			this.stateOrProvince = stateOrProvince;
			this.postalCode = postalCode;
			this.countryName = countryName;
			this.signerRole = signerRole;
			this.commitmentType = commitmentType;
			this.embeddedCertificates = embeddedCertificates;
		}
		#endregion

		#region ISignatureObject members

		/// <summary>
		/// Never empty: SigningTime, SigningCertificate and SignaturePolicyIdentifier are written
		/// unconditionally.
		/// </summary>
		public bool IsEmpty
		{
			get { return false; }
		}

		public string ReferenceType
		{
			get { return "http://uri.etsi.org/01903#SignedProperties"; }
		}

		/// <summary>
		/// Points at the Id attribute that WriteSignedProperties puts on SignedProperties, so the
		/// two strings must stay in step.
		/// </summary>
		public string ReferenceURI
		{
			get { return "#idSignedProperties"; }
		}

		/// <summary>
		/// Writes a Xades SignedProperties to the signature XmlDocument.
		/// </summary>
		/// <param name="writer">An XmlWriter representing the signature XmlDocument.</param>
		public void Write(XmlWriter writer)
		{
			writer.WriteStartElement("Object");

			writer.WriteStartElement("xd", "QualifyingProperties", "http://uri.etsi.org/01903/v1.3.2#");
			// Target is fixed to signatureId rather than taken from any field.
			writer.WriteAttributeString("Target", "signatureId");

			// Signed properties come first. writeNamespace is false because the enclosing
			// QualifyingProperties element already declares the XAdES namespace with the xd
			// prefix.
			WriteSignedProperties(writer, false);
			WriteUnsignedProperties(writer);

			writer.WriteEndElement();

			writer.WriteEndElement();
		}

		private void WriteSignedProperties(XmlWriter writer, bool writeNamespace)
		{
			writer.WriteStartElement("SignedProperties", "http://uri.etsi.org/01903/v1.3.2#");

			// Only the standalone rendering used for the digest sets this. It declares the
			// XML-DSig default namespace and the xd prefix on the element itself, so the
			// canonicalized fragment carries that namespace context explicitly.
			if (writeNamespace)
			{
				writer.WriteAttributeString("xmlns", "http://www.w3.org/2000/09/xmldsig#");
				writer.WriteAttributeString("xmlns:xd", "http://uri.etsi.org/01903/v1.3.2#");
			}
			writer.WriteAttributeString("Id", "idSignedProperties");

			WriteSignedSignatureProperties(writer);
			WriteSignedDataObjectProperties(writer);

			writer.WriteEndElement();
		}

		private void WriteSignedSignatureProperties(XmlWriter writer)
		{
			writer.WriteStartElement("SignedSignatureProperties", "http://uri.etsi.org/01903/v1.3.2#");

			// The pattern appends a literal Z without converting the time, so SignatureTime is
			// written as if it were UTC whatever its kind.
			writer.WriteElement("SigningTime", "http://uri.etsi.org/01903/v1.3.2#", cryptographyProperties.SignatureTime.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'"));

			WriteSigningCertificate(writer);
			WritePolicyIdentifier(writer);
			WriteSignatureProductionPlace(writer);
			WriteSignerRole(writer);

			writer.WriteEndElement();
		}

		private void WriteSigningCertificate(XmlWriter writer)
		{
			// The certificate is resolved once, so CertDigest and IssuerSerial both describe the
			// same signing certificate.
			X509.CertificateData certificateData = cryptographyProperties.CryptoService.GetCertificateData(cryptographyProperties.DigitalId);
			// The same friendly name selects both the hashing implementation and, through
			// DigestMethods, the declared digest method, which keeps the value and the method in
			// agreement.
			System.Security.Cryptography.HashAlgorithm hashAlgorithm = System.Security.Cryptography.HashAlgorithm.Create(cryptographyProperties.HashAlgorithm);

			writer.WriteStartElement("SigningCertificate", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteStartElement("Cert", "http://uri.etsi.org/01903/v1.3.2#");

			writer.WriteStartElement("CertDigest", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteDigest(DigestMethods.FromFriendlyName(cryptographyProperties.HashAlgorithm), Convert.ToBase64String(hashAlgorithm.ComputeHash(certificateData.RawData)));
			writer.WriteEndElement();

			writer.WriteStartElement("IssuerSerial", "http://uri.etsi.org/01903/v1.3.2#");

			writer.WriteElement("X509IssuerName", certificateData.Issuer.Name);

			// The serial number is held as hex but written as decimal. A value that fits in a long
			// is converted directly, e.g. "1F" becomes 31.
			long serialNumber;
			if (long.TryParse(certificateData.SerialNumber, System.Globalization.NumberStyles.HexNumber, System.Globalization.CultureInfo.InvariantCulture, out serialNumber))
			{
				writer.WriteElement("X509SerialNumber", serialNumber.ToString(System.Globalization.CultureInfo.InvariantCulture));
			}
			else
			{
				// Larger serials fall back to NumericHelpers.TryHexToDec. If that also fails,
				// IssuerSerial is closed with no X509SerialNumber child.
				string decSerialNumber;
				if (Numerics.NumericHelpers.TryHexToDec(certificateData.SerialNumber, out decSerialNumber))
				{
					writer.WriteElement("X509SerialNumber", decSerialNumber);
				}
			}

			writer.WriteEndElement();

			writer.WriteEndElement();
			writer.WriteEndElement();
		}

		private void WritePolicyIdentifier(XmlWriter writer)
		{
			writer.WriteStartElement("SignaturePolicyIdentifier", "http://uri.etsi.org/01903/v1.3.2#");
			// An empty SignaturePolicyImplied element states that the policy is implied rather
			// than naming an explicit one.
			writer.WriteElement("SignaturePolicyImplied", "http://uri.etsi.org/01903/v1.3.2#", string.Empty);
			writer.WriteEndElement();
		}

		private void WriteSignatureProductionPlace(XmlWriter writer)
		{
			// The element is skipped only when all four parts are null. Otherwise each of the four
			// children is passed to WriteElement, including null ones.
			if ((city == null) && (stateOrProvince == null) && (postalCode == null) && (countryName == null))
				return;

			writer.WriteStartElement("SignatureProductionPlace", "http://uri.etsi.org/01903/v1.3.2#");

			writer.WriteElement("City", "http://uri.etsi.org/01903/v1.3.2#", city);
			writer.WriteElement("StateOrProvince", "http://uri.etsi.org/01903/v1.3.2#", stateOrProvince);
			writer.WriteElement("PostalCode", "http://uri.etsi.org/01903/v1.3.2#", postalCode);
			writer.WriteElement("CountryName", "http://uri.etsi.org/01903/v1.3.2#", countryName);

			writer.WriteEndElement();
		}

		private void WriteSignerRole(XmlWriter writer)
		{
			// A null role omits SignerRole entirely, and at most one ClaimedRole is ever written.
			if (signerRole == null)
				return;

			writer.WriteStartElement("SignerRole", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteStartElement("ClaimedRoles", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteElement("ClaimedRole", "http://uri.etsi.org/01903/v1.3.2#", signerRole);
			writer.WriteEndElement();
			writer.WriteEndElement();
		}

		private void WriteSignedDataObjectProperties(XmlWriter writer)
		{
			// With no commitment type nothing is written here. That also drops the reason, because
			// CommitmentTypeQualifiers is nested inside this element.
			if (commitmentType == Cryptography.Xml.Xades.CommitmentType.None)
				return;

			writer.WriteStartElement("SignedDataObjectProperties", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteStartElement("CommitmentTypeIndication", "http://uri.etsi.org/01903/v1.3.2#");
			WriteCommitmentType(writer);
			writer.WriteElement("AllSignedDataObjects", "http://uri.etsi.org/01903/v1.3.2#", string.Empty);
			WriteCommitmentTypeQualifiers(writer);

			writer.WriteEndElement();
			writer.WriteEndElement();
		}

		private void WriteCommitmentType(XmlWriter writer)
		{
			// Repeats the caller's guard, so the CommitmentTypeProperties lookup happens only for
			// an actual commitment type.
			if (commitmentType == Cryptography.Xml.Xades.CommitmentType.None)
				return;

			XadesConstants.CommitmentTypeXmlProperties properties = XadesConstants.CommitmentTypeProperties[commitmentType];

			writer.WriteStartElement("CommitmentTypeId", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteElement("Identifier", "http://uri.etsi.org/01903/v1.3.2#", properties.Identifier);
			writer.WriteElement("Description", "http://uri.etsi.org/01903/v1.3.2#", properties.Description);
			writer.WriteEndElement();
		}

		private void WriteCommitmentTypeQualifiers(XmlWriter writer)
		{
			if (reason == null)
				return;

			writer.WriteStartElement("CommitmentTypeQualifiers", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteElement("CommitmentTypeQualifier", "http://uri.etsi.org/01903/v1.3.2#", reason);
			writer.WriteEndElement();
		}

		private void WriteUnsignedProperties(XmlWriter writer)
		{
			// With no embedded certificates no UnsignedProperties element is written, so
			// QualifyingProperties holds only SignedProperties.
			if (embeddedCertificates.Count == 0)
				return;

			writer.WriteStartElement("UnsignedProperties", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteStartElement("UnsignedSignatureProperties", "http://uri.etsi.org/01903/v1.3.2#");
			writer.WriteStartElement("CertificateValues", "http://uri.etsi.org/01903/v1.3.2#");

			foreach (var certificate in embeddedCertificates)
			{
				writer.WriteStartElement("EncapsulatedX509Certificate", "http://uri.etsi.org/01903/v1.3.2#");
				// Each certificate is resolved through CryptoService and written as base64 of its
				// raw encoded bytes, in list order.
				writer.WriteString(Convert.ToBase64String(cryptographyProperties.CryptoService.GetCertificateData(certificate).RawData));
				writer.WriteEndElement();
			}

			writer.WriteEndElement();
			writer.WriteEndElement();
			writer.WriteEndElement();
		}

		public byte[] CalculateDigest(string hashAlgorithm)
		{
			// The digest covers a separately rendered, canonicalized SignedProperties, not the
			// stream that Write fills.
			string inputString = XmlCanonicalizer.Canonicalize(WriteSignedPropertiesToString());
			return Digest(inputString, hashAlgorithm);
		}

		private string WriteSignedPropertiesToString()
		{
			using (MemoryStream stream = new MemoryStream())
			using (XmlTextWriter writer = new XmlTextWriter(stream, new UTF8Encoding(false)))
			{
				// A throwaway xd-prefixed wrapper puts the XAdES namespace in scope, so the writer
				// reuses the xd prefix for SignedProperties instead of inventing one.
				writer.WriteStartElement("xd", "a", "http://uri.etsi.org/01903/v1.3.2#");
				WriteSignedProperties(writer, true);
				writer.WriteEndElement();

				// Flush first, or text still buffered in the writer would be missing from the
				// stream's array.
				writer.Flush();

				string originalString = Encoding.UTF8.GetString(stream.ToArray());
				// Strips the wrapper by cutting up to its first '>' and from the last '<'. For
				// example, <xd:a xmlns:xd="…"><X/></xd:a> yields <X/>. This works because no XML
				// declaration is written before the wrapper.
				string modifiedString = originalString.Substring(originalString.IndexOf('>') + 1);
				modifiedString = modifiedString.Substring(0, modifiedString.LastIndexOf('<'));

				return modifiedString;
			}
		}

		private byte[] Digest(string str, string hashAlgorithm)
		{
			// The algorithm named by the caller hashes the UTF-8 bytes of the canonical string. It
			// can differ from cryptographyProperties.HashAlgorithm, which is used for CertDigest.
			System.Security.Cryptography.HashAlgorithm hashComputer = System.Security.Cryptography.HashAlgorithm.Create(hashAlgorithm);
			byte[] buffer = Encoding.UTF8.GetBytes(str);
			return hashComputer.ComputeHash(buffer);
		}
		#endregion

		#region Fields

		/// <summary>
		/// Set only in the constructor. A null reason or signerRole, or null for all four place
		/// parts, suppresses the matching element.
		/// </summary>
		private readonly CryptographyProperties cryptographyProperties;
		private readonly string reason;
		private readonly string city;
		private readonly string stateOrProvince;
		private readonly string postalCode;
		private readonly string countryName;
		private readonly string signerRole;
		private readonly CommitmentType commitmentType;
		private readonly IList<IDigitalId> embeddedCertificates;

		#endregion
	}
}
