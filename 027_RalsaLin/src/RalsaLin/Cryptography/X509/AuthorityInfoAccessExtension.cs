/*
 * Holds the issuer and OCSP responder location lists of an Authority Info Access extension.
 * Instances come only from Create or the shared None, so neither list is ever null. When both
 * inputs are null or empty, Create returns None instead of allocating a new object.
 */
using System.Diagnostics;

namespace RalsaLin.Cryptography.X509
{
	/// <summary>
	/// Encapsulates an AuthorityInfoAccess X509 extension value.
	/// </summary>
	internal sealed class AuthorityInfoAccessExtension
	{
		#region Methods

		/// <summary>
		/// Creates a new <see cref="AuthorityInfoAccessExtension"/> object.
		/// </summary>
		public static AuthorityInfoAccessExtension Create(string[] issuerLocations, string[] ocspResponderLocations)
		{
			// Both lists are null or empty, so the shared None instance is reused.
			if ((issuerLocations == null || issuerLocations.Length == 0) && (ocspResponderLocations == null || ocspResponderLocations.Length == 0))
				return None;

			// A missing list becomes the shared empty array, so callers can iterate it without a
			// null check.
			if (issuerLocations == null || issuerLocations.Length == 0)
				issuerLocations = Empty<string>.Array;

			if (ocspResponderLocations == null || ocspResponderLocations.Length == 0)
				ocspResponderLocations = Empty<string>.Array;

			return new AuthorityInfoAccessExtension(issuerLocations, ocspResponderLocations);
		}
		#endregion

		#region Properties

		/// <summary>
		/// Gets an empty <see cref="AuthorityInfoAccessExtension"/>.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public static readonly AuthorityInfoAccessExtension None = new AuthorityInfoAccessExtension(Empty<string>.Array, Empty<string>.Array);

		public string[] IssuerLocations { get; }

		public string[] OcspResponderLocations { get; }
		#endregion

		#region Constructors

		private AuthorityInfoAccessExtension(string[] issuerLocations, string[] ocspResponderLocations)
		{
			IssuerLocations = issuerLocations;
			OcspResponderLocations = ocspResponderLocations;
		}
		#endregion
	}
}
