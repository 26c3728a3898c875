/*
 * Holds a timestamp message imprint: the OID value of the hash algorithm and the hashed message
 * bytes. The OID value is stored as a plain string and is turned into an Oid only when
 * HashAlgorithm is read.
 */
using System.Diagnostics;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography.Tsp {
    internal readonly struct MessageImprint {

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly string hashAlgorithmOidValue;

        /// <summary>
        /// When the lookup yields null, the fallback Oid uses the raw value as both value and
        /// friendly name, so an unlisted algorithm still prints as its dotted value.
        /// </summary>
        public Oid HashAlgorithm => HashAlgorithmOids.All.FromValue(hashAlgorithmOidValue) ?? new Oid(hashAlgorithmOidValue, hashAlgorithmOidValue);

        public byte[] HashedMessage { get; }

        internal MessageImprint(string hashAlgorithmOidValue, byte[] hashedMessage) {
            this.hashAlgorithmOidValue = hashAlgorithmOidValue;
            HashedMessage = hashedMessage;
        }

        public override string ToString() {
            return OidRepository.ToString(HashAlgorithm);
        }
    }
}
