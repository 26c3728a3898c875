/*
 * Holds the XML signature namespace URI and a default signature id string.
 */
namespace RalsaLin.Cryptography.Xml {
	internal static class XmlSignatureConstants {
		#region Public Final Constants
		public const string XmlDsigNamespace = "http://www.w3.org/2000/09/xmldsig#";
		public const string DefaultSignatureId = "signatureId";
		#endregion
	}
}
