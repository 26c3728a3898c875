/*
 * Signable object: it reports whether it is empty and its reference type and URI, computes a
 * digest, and writes itself as XML.
 */
using System.Xml;

namespace RalsaLin.Cryptography.Xml {
	internal interface ISignatureObject {
		#region Properties
		bool IsEmpty {get;}
		string ReferenceType {get;}
		string ReferenceURI {get;}
		#endregion

		#region Methods
		byte[] CalculateDigest(string hashAlgorithm);
		void Write(XmlWriter writer);
		#endregion
	}
}
