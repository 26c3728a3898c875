/*
 * Holds the OIDs of signature algorithms and maps a key algorithm OID plus a hash OID to the OID
 * of the signature algorithm that combines them. Get branches on the key algorithm, then looks up
 * the hash. An unknown key algorithm, hash or padding gives null rather than an exception, so
 * callers must check for null. All pairs each constant with its own field name in an
 * OidRepository.
 */
using RalsaLin.Cryptography;
namespace RalsaLin.Cryptography
{
    internal static class SignatureAlgorithmOids
    {
        public const string RIPEMD160withRSA   = "1.3.36.3.3.1.2";         // Rsa_with_RIPEMD160
        public const string RIPEMD160withECDsa = "1.3.36.3.3.2.2";         // ECDsa_RIPEMD160
        public const string SHA1withRSA        = "1.2.840.113549.1.1.5";   // Rsa_with_SHA1
        public const string RSAwithPSS         = "1.2.840.113549.1.1.10";  // RSA/SSA-PSS
        public const string SHA256withRSA      = "1.2.840.113549.1.1.11";  // Rsa_with_SHA256
        public const string SHA384withRSA      = "1.2.840.113549.1.1.12";  // Rsa_with_SHA384
        public const string SHA512withRSA      = "1.2.840.113549.1.1.13";  // Rsa_with_SHA512
        public const string SHA1withECDsa      = "1.2.840.10045.4.1";      // ECDsa_Sha1
        public const string SHA256withECDsa    = "1.2.840.10045.4.3.2";    // ECDsa_Sha256
        public const string SHA384withECDsa    = "1.2.840.10045.4.3.3";    // ECDsa_Sha384
        public const string SHA512withECDsa    = "1.2.840.10045.4.3.4";    // ECDsa_Sha512
        public const string SHA1withDSA        = "1.2.840.10040.4.3";      // Dsa_Sha1
        public const string SHA256withDSA      = "2.16.840.1.101.3.4.3.2"; // Dsa_Sha256
        public const string SHA384withDSA      = "2.16.840.1.101.3.4.3.3"; // Dsa_Sha384
        public const string SHA512withDSA      = "2.16.840.1.101.3.4.3.4"; // Dsa_Sha512
        /// <summary>
        /// Example: Get("1.2.840.113549.1.1.1", "2.16.840.1.101.3.4.2.1", null) takes the RSA
        /// branch, treats the null padding like Pkcs1 and returns SHA256withRSA, which is
        /// "1.2.840.113549.1.1.11".
        /// </summary>
        public static string Get(string asymmetricAlgorithmOid, string hashAlgorithmOid, object rsaSignaturePadding)
        {
            switch (asymmetricAlgorithmOid)
            {
                case "1.2.840.113549.1.1.1": // RSA
                    {
                        // The padding is matched by its ToString text, case-sensitively. Any
                        // object printing exactly "Pss" selects RSAwithPSS whatever the hash OID.
                        // Text other than "Pss" or "Pkcs1" yields null even for a known hash.
                        return rsaSignaturePadding?.ToString() switch
                        {
                            "Pss" => RSAwithPSS,
                            "Pkcs1" or null => hashAlgorithmOid switch
                            {
                                "1.3.36.3.2.1" => RIPEMD160withRSA,
                                "1.3.14.3.2.26" => SHA1withRSA,
                                "2.16.840.1.101.3.4.2.1" => SHA256withRSA,
                                "2.16.840.1.101.3.4.2.2" => SHA384withRSA,
                                "2.16.840.1.101.3.4.2.3" => SHA512withRSA,
                                _ => null
                            },
                            _ => null
                        };
                    }
                // DSA has no entry for "1.3.36.3.2.1", so that hash yields null here while it maps
                // to a RIPEMD-160 algorithm for RSA and EC keys.
                case "1.2.840.10040.4.1": // DSA
                    return hashAlgorithmOid switch
                    {
                        "1.3.14.3.2.26" => SHA1withDSA,
                        "2.16.840.1.101.3.4.2.1" => SHA256withDSA,
                        "2.16.840.1.101.3.4.2.2" => SHA384withDSA,
                        "2.16.840.1.101.3.4.2.3" => SHA512withDSA,
                        _ => null
                    };
                // EC keys map to the ECDSA OIDs; the padding argument is ignored in this branch
                // and the DSA branch.
                case "1.2.840.10045.2.1": // EC
                    return hashAlgorithmOid switch
                    {
                        "1.3.36.3.2.1" => RIPEMD160withECDsa,
                        "1.3.14.3.2.26" => SHA1withECDsa,
                        "2.16.840.1.101.3.4.2.1" => SHA256withECDsa,
                        "2.16.840.1.101.3.4.2.2" => SHA384withECDsa,
                        "2.16.840.1.101.3.4.2.3" => SHA512withECDsa,
                        _ => null
                    };
                // A null asymmetricAlgorithmOid also lands here, because a switch on a null string
                // matches none of the constant cases.
                default: return null;
            }
        }
        /// <summary>
        /// Pairs each of the fifteen OID constants with its field name, for example
        /// "1.2.840.113549.1.1.11" with "SHA256withRSA". The repository is built once, when the
        /// type is initialized.
        /// </summary>
        public static readonly OidRepository All = new OidRepository
        {
            { RIPEMD160withRSA   , nameof(RIPEMD160withRSA)   },
            { RIPEMD160withECDsa , nameof(RIPEMD160withECDsa) },
            { SHA1withRSA        , nameof(SHA1withRSA)        },
            { RSAwithPSS         , nameof(RSAwithPSS)         },
            { SHA256withRSA      , nameof(SHA256withRSA)      },
            { SHA384withRSA      , nameof(SHA384withRSA)      },
            { SHA512withRSA      , nameof(SHA512withRSA)      },

            { SHA1withECDsa      , nameof(SHA1withECDsa)      },
            { SHA256withECDsa    , nameof(SHA256withECDsa)    },
            { SHA384withECDsa    , nameof(SHA384withECDsa)    },
            { SHA512withECDsa    , nameof(SHA512withECDsa)    },
            { SHA1withDSA        , nameof(SHA1withDSA)        },
            { SHA256withDSA      , nameof(SHA256withDSA)      },
            { SHA384withDSA      , nameof(SHA384withDSA)      },
            { SHA512withDSA      , nameof(SHA512withDSA)      }
        }.Seal();
    }
}
