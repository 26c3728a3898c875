using System.Collections.Generic;

namespace RalsaLin.Cryptography.Cms
{
	/// <summary>
	/// Specifies the certificate and attributes of a CMS message signer.
	/// </summary>
	internal sealed class CmsSigner
	{
		#region Properties

		/// <summary>
		/// Gets or sets the digital ID of the signer for this <see cref="CmsSigner"/>.
		/// </summary>
		public IDigitalId DigitalId { get; set; }

		/// <summary>
		/// Gets or sets a hash algorithm associated to this <see cref="CmsSigner"/>.
		/// If no hash algorithm is specified, SHA256 is used.
		/// </summary>
		public string HashAlgorithm { get; set; } = "SHA256";

		/// <summary>
		/// Gets a collection of signed attributes for this <see cref="CmsSigner"/>.
		/// </summary>
		public IList<CryptoAttributeObject> SignedAttributes { get; } = new List<CryptoAttributeObject>();

		/// <summary>
		/// Gets a collection of unsigned attributes for this <see cref="CmsSigner"/>.
		/// </summary>
		public IList<CryptoAttributeObject> UnsignedAttributes { get; } = new List<CryptoAttributeObject>();

		/// <summary>
		/// Gets a collection of digital IDs for authentication purposes for this <see cref="CmsSigner"/>.
		/// </summary>
		public IList<IDigitalId> DigitalIds { get; } = new List<IDigitalId>();

		/// <summary>
		/// Only the string form "Pss" is checked when estimating the signature algorithm length.
		/// Any other non-null value counts as the shorter form.
		/// </summary>
		public object? RSASignaturePadding { get; set; }

		/// <summary>
		/// Gets or sets an estimated length of the signed message of this <see cref="CmsSigner"/>.
		/// </summary>
		public int EstimatedSignedCmsLength { get; set; }

		#endregion

		#region Methods

		/// <summary>
		/// Calculates an estimated signed message length.
		/// </summary>
		public int CalculateEstimatedSignedCmsLength(bool detached, int digitalIdLength, int digitalIdsLength, int issuerNameLength, int serialNumberLength, int signatureValueLength)
		{
			// These are fixed DER byte counts for each part of SignedData. The result is an upper
			// estimate used to reserve space before signing, so each constant has to grow if its
			// encoded field grows.
			int length;

			//Version
			length = 4 + 6 + 9 + 4;

			//SignedData
			length += 14;

			//DigestAlgorithmIdentifiers
			length += 1 + (6 + 9);

			//ContentInfo
			length += detached ? 11 : 35;

			// Four bytes of header are counted for the signer's certificate and for each extra
			// certificate in DigitalIds.
			length += 4 * (1 + DigitalIds.Count);
			length += digitalIdLength + digitalIdsLength;

			//SignerInfo
			length += 4 + 20;

			//SignerIdentifier
			length += 1 + (5 + issuerNameLength + serialNumberLength);

			//DigestAlgorithmIdentifier
			length += 13;

			if (SignedAttributes.Count > 0)
			{
				//SignedAttributes
				length += 11;
				// Each attribute's size is estimated from its first value only, so every attribute
				// needs at least one value.
				foreach (CryptoAttributeObject attribute in SignedAttributes)
					length += (10 + 11) + attribute.Values[0].Length;

				//content-type
				length += 24;

				//message-digest
				length += 15 + HashAlgorithmOids.GetHashSize(HashAlgorithm);
			}

			//SignatureAlgorithm
			length += ((RSASignaturePadding != null) && (RSASignaturePadding.ToString() == "Pss") ? 65 : 13);

			//SignatureValue
			length += signatureValueLength;

			//UnsignedAttributes
			if (UnsignedAttributes.Count > 0)
			{
				// The unsigned attributes set is counted only when it is non-empty, the same as
				// for signed attributes.
				length += 11;
				foreach (CryptoAttributeObject attribute in UnsignedAttributes)
					length += (10 + 11) + attribute.Values[0].Length;
			}

			return length;
		}

		#endregion
	}
}
