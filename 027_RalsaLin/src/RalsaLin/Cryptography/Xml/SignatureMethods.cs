/*
 * String constants naming the XML Signature algorithm identifiers for RSA, ECDSA and DSA, each
 * paired with a SHA digest.
 */
namespace RalsaLin.Cryptography.Xml {
	internal static class SignatureMethods {
		#region Public Final Constants
		public const string RSAwithSHA1 = "http://www.w3.org/2000/09/xmldsig#rsa-sha1";
		public const string RSAwithSHA256 = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256";
		public const string RSAwithSHA512 = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha512";

		public const string ECDSAwithSHA1 = "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha1";
		public const string ECDSAwithSHA256 = "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha256";
		public const string ECDSAwithSHA512 = "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha512";

		/// <summary>
		/// For DSA only SHA-1 and SHA-256 are defined here, while RSA and ECDSA also offer SHA-512.
		/// </summary>
		public const string DSAwithSHA1 = "http://www.w3.org/2000/09/xmldsig#dsa-sha1";
		public const string DSAwithSHA256 = "http://www.w3.org/2009/xmldsig11#dsa-sha256";
		#endregion
	}
}
