/*
 * Translates hash algorithms into the XML signature DigestMethod URIs for SHA-1 and
 * SHA-256/384/512. FromOid switches on the OID value and throws NotSupportedException for any
 * other hash, such as "1.3.36.3.2.1". FromFriendlyName first resolves a name to its OID through
 * HashAlgorithmOids.All, then applies the same mapping.
 */
using System.Security.Cryptography;
namespace RalsaLin.Cryptography.Xml
{
    internal static class DigestMethods
    {
        public const string SHA1   = "http://www.w3.org/2000/09/xmldsig#sha1";
        public const string SHA256 = "http://www.w3.org/2001/04/xmlenc#sha256";
        public const string SHA384 = "http://www.w3.org/2001/04/xmldsig-more#sha384";
        public const string SHA512 = "http://www.w3.org/2001/04/xmlenc#sha512";
        public static string FromOid(Oid oid)
        {
            return oid.Value switch
            {
                "1.3.14.3.2.26" => SHA1,
                "2.16.840.1.101.3.4.2.1" => SHA256,
                "2.16.840.1.101.3.4.2.2" => SHA384,
                "2.16.840.1.101.3.4.2.3" => SHA512,
                _ => throw new System.NotSupportedException("Hash algorithm with Oid " + oid.Value + " is not supported")
            };
        }
        public static string FromFriendlyName(string friendlyName)
        {
            var oid = HashAlgorithmOids.All.FromFriendlyName(friendlyName);
            return FromOid(oid);
        }
    }
}
