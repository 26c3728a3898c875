using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Cryptography.Cms
{
	/// <summary>
	/// Encapsulates information about a CMS signer.
	/// </summary>
	internal sealed class CmsSignerInfo
	{
		#region Methods

		private CryptoAttributeObject GetAttribute(string attributeOid, bool signedAttribute)
		{
			// SingleOrDefault throws if the same OID appears twice in the chosen set.
			return (signedAttribute ? SignedAttributes : UnsignedAttributes).SingleOrDefault(attrObj => attrObj.Oid.Value == attributeOid);
		}

		/// <summary>
		/// Gets the value of an attribute by its OID and attribute type.
		/// </summary>
		public byte[] GetAttributeValue(string attributeOid, bool signedAttribute)
		{
			CryptoAttributeObject attr = GetAttribute(attributeOid, signedAttribute);
			// If no attribute has the OID, attr is the default value. This assumes a struct, whose
			// Values is then null, so null is returned instead of an exception.
			return attr.Values?[0];
		}

		/// <summary>
		/// Decodes the first value of the attribute as T. It returns default when the attribute is
		/// absent.
		/// </summary>
		public T? GetAttributeValue<T>(string attributeOid, bool signedAttribute, CryptoService cryptoService)
		{
			CryptoAttributeObject attr = GetAttribute(attributeOid, signedAttribute);
			return attr.Values == null ? default : attr.GetValue<T>(0, cryptoService);
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets a version of this <see cref="CmsSignerInfo"/>.
		/// </summary>
		public int Version { get; }

		/// <summary>
		/// Gets whether the signer identifier in this <see cref="CmsSignerInfo"/> is the Subject Key Identifier.
		/// </summary>
		public bool IsSubjectKeyIdentifier { get; }

		/// <summary>
		/// Gets the digital ID of this <see cref="CmsSignerInfo"/>.
		/// </summary>
		public IDigitalId DigitalId { get; }

		/// <summary>
		/// Gets the OID of the digest algorithm of this <see cref="CmsSignerInfo"/>.
		/// </summary>
		public System.Security.Cryptography.Oid HashAlgorithm => HashAlgorithmOids.All.FromValue(hashAlgorithmOidValue) ?? new(hashAlgorithmOidValue, hashAlgorithmOidValue);

		/// <summary>
		/// Gets a collection of signed attributes for this <see cref="CmsSignerInfo"/>.
		/// </summary>
		public IList<CryptoAttributeObject> SignedAttributes { get; }

		/// <summary>
		/// Gets the OID of the algorithm used to create the signature value for this <see cref="CmsSignerInfo"/>.
		/// </summary>
		public System.Security.Cryptography.Oid SignatureAlgorithm => SignatureAlgorithmOids.All.FromValue(signatureAlgorithmOidValue) ?? new(signatureAlgorithmOidValue, signatureAlgorithmOidValue);

		/// <summary>
		/// Gets the signature of this <see cref="CmsSignerInfo"/>.
		/// </summary>
		public byte[] Signature { get; }

		/// <summary>
		/// Gets a collection of unsigned attributes for this <see cref="CmsSignerInfo"/>.
		/// </summary>
		public IList<CryptoAttributeObject> UnsignedAttributes { get; }
		#endregion

		#region Constructors

		internal CmsSignerInfo(int version, bool isSubjectKeyIdentifier, IDigitalId digitalId, string hashAlgorithmOidValue, CryptoAttributeObject[] signedAttributes, string signatureAlgorithmOidValue, byte[] signature, CryptoAttributeObject[] unsignedAttributes)
		{
			Version = version;
			IsSubjectKeyIdentifier = isSubjectKeyIdentifier;
			DigitalId = digitalId;
			this.hashAlgorithmOidValue = hashAlgorithmOidValue;
			SignedAttributes = signedAttributes;
			this.signatureAlgorithmOidValue = signatureAlgorithmOidValue;
			Signature = signature;
			UnsignedAttributes = unsignedAttributes;
		}
		#endregion

		#region Fields

		private readonly string hashAlgorithmOidValue;
		private readonly string signatureAlgorithmOidValue;
		#endregion
	}
}
