/*
 * Combines the default crypto services into one shared instance and maps digest algorithm OID
 * strings to the MIME hash algorithm enum, falling back to Unknown for anything not registered.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Cryptography;
using RalsaLin.Cryptography.Cms;

namespace RalsaLin.Mime.Cryptography {
    internal sealed class MimeCryptoService : CryptoService.CompositeCryptoService {

        #region Private Fields

        /// <summary>
        /// Ordinal comparison means an OID must match one of these dotted strings exactly.
        /// </summary>
        private static readonly Dictionary<string, MimeHashAlgorithm> hashAlgorithms
            = new Dictionary<string, MimeHashAlgorithm>(StringComparer.Ordinal) {
                { "1.3.14.3.2.26", MimeHashAlgorithm.SHA1 },
                { "2.16.840.1.101.3.4.2.1", MimeHashAlgorithm.SHA256 },
                { "2.16.840.1.101.3.4.2.2", MimeHashAlgorithm.SHA384 },
                { "2.16.840.1.101.3.4.2.3", MimeHashAlgorithm.SHA512 },
            };

        #endregion Private Static

        #region Internal Protected Static

        /// <summary>
        /// Shared instance through which the certificate, digital id and signer classes run all
        /// their service lookups.
        /// </summary>
        internal static readonly CryptoService Default = new MimeCryptoService(CryptoService.DefaultInstances);

        #endregion Internal Protected Static Methods

        #region Constructors

        internal MimeCryptoService(CryptoService[] cryptoServices) : base(cryptoServices) {

        }

        #endregion Constructors

        #region Internal Static Methods

        #region Hash Algorithms

        /// <summary>
        /// Converts a registered MIME hash algorithm from its OID, defaults to Unknown.
        /// </summary>
        public static MimeHashAlgorithm ToHashAlgorithm(string oid) {
            // A null OID skips the lookup; "2.16.840.1.101.3.4.2.2" yields SHA384, while any
            // unlisted OID yields Unknown.
            return oid != null && hashAlgorithms.TryGetValue(oid, out var value) ? value : MimeHashAlgorithm.Unknown;
        }

        #endregion Hash Algorithms

        #endregion
    }
}
