using System.Diagnostics;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography.Cms
{
	/// <summary>
	/// Represents RFC 5652 ContentInfo.
	/// </summary>
	internal readonly struct CmsContentInfo
	{
		/// <summary>
		/// Gets the OID of the encapsulated content data type.
		/// </summary>
		public Oid ContentType => contentTypeOidValue == null ? null : CmsContentInfoOids.All.FromValue(contentTypeOidValue) ?? new Oid(contentTypeOidValue, contentTypeOidValue);

		/// <summary>
		/// The encapsulated content bytes. They may be null when the content is detached.
		/// </summary>
		public byte[] Content { get; }

		internal CmsContentInfo(string contentTypeOidValue, byte[] content)
		{
			this.contentTypeOidValue = contentTypeOidValue;
			Content = content;
		}

		/// <summary>
		/// Returns a string that represents the encapsulated content.
		/// </summary>
		public override string ToString() => OidRepository.ToString(ContentType);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly string contentTypeOidValue;
	}
}
