using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Cryptography.X509
{
	/// <summary>
	/// Encapsulates an Online Certificate Status Protocol response data.
	/// </summary>
	internal abstract class OnlineCertificateStatusProtocolResponseData
	{
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="OnlineCertificateStatusProtocolResponseData"/> class.
		/// </summary>
		protected OnlineCertificateStatusProtocolResponseData() { }
		#endregion

		#region Methods

		/// <summary>
		/// Returns the encoded certificates carried in the response.
		/// </summary>
		public abstract IList<byte[]> GetCertificates();
		#endregion

		#region Properties

		/// <summary>
		/// Gets whether this Online Certificate Status Protocol is valid.
		/// </summary>
		public abstract bool IsValid { get; }
		#endregion
	}
}
