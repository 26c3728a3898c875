using System;
using System.Collections.Generic;

namespace RalsaLin.Cryptography.Cms
{
	/// <summary>
	/// Encapsulates a signed CMS message.
	/// </summary>
	internal sealed class CmsSignedData
	{
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="CmsSignedData"/> class.
		/// </summary>
		/// <param name="version">The version of this <see cref="CmsSignedData"/>.</param>
		/// <param name="encapsulatedContent">The encapsulated content of this <see cref="CmsSignedData"/>.</param>
		/// <param name="digitalIds">The digital IDs of this <see cref="CmsSignedData"/>.</param>
		/// <param name="signerInfos">The collection of signer informations of this <see cref="CmsSignedData"/>.</param>
		/// <param name="encodedMessage">The encoded message of this <see cref="CmsSignedData"/>.</param>
		internal CmsSignedData(int version, CmsContentInfo encapsulatedContent, IDigitalId[] digitalIds, CmsSignerInfo[] signerInfos, byte[] encodedMessage)
		{
			Version = version;
			EncapsulatedContent = encapsulatedContent;
			DigitalIds = digitalIds;
			SignerInfos = signerInfos;
			EncodedMessage = encodedMessage;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets the version of this <see cref="CmsSignedData"/>.
		/// </summary>
		public int Version { get; }

		/// <summary>
		/// Gets the encapsulated content of this <see cref="CmsSignedData"/>.
		/// </summary>
		public CmsContentInfo EncapsulatedContent { get; }

		/// <summary>
		/// Gets the collection of digital IDs of this <see cref="CmsSignedData"/>.
		/// </summary>
		public IList<IDigitalId> DigitalIds { get; }

		/// <summary>
		/// Gets the collection of signer information of this <see cref="CmsSignedData"/>.
		/// </summary>
		public IList<CmsSignerInfo> SignerInfos { get; }

		/// <summary>
		/// The full encoded message this data was parsed from.
		/// </summary>
		internal byte[] EncodedMessage { get; }

		#endregion
	}
}
