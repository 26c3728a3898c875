/*
 * Describes a signing identity: its key source, password and storage flags, whether its private or
 * public key lives outside the process, and hooks that sign or verify a hash externally.
 */
using System.Security.Cryptography.X509Certificates;

namespace RalsaLin.Cryptography {
	internal interface IDigitalId {
		#region Properties
		object Source {get;}
		object Password {get;}
		X509KeyStorageFlags KeyStorageFlags {get;}

		bool HasExternalPrivateKey {get;}
		bool HasExternalPublicKey {get;}

		bool GenerateDigestInfoForExternal {get;}
		bool IsExternalPrivateKeyForDelaySign {get;}
		#endregion

		#region Methods
		byte[] ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding);
		bool ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding);
		#endregion
	}
}
