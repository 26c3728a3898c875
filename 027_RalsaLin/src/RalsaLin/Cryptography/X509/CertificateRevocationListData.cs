using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Cryptography.X509
{
	/// <summary>
	/// Encapsulates an X509 certificate revocation list data.
	/// </summary>
	internal abstract class CertificateRevocationListData
	{
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="CertificateRevocationListData"/> class.
		/// </summary>
		protected CertificateRevocationListData() { }
		#endregion
	}
}
