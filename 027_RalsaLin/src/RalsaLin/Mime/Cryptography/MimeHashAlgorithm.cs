/*
 * Hash algorithms known to MIME cryptography: four SHA variants, with Unknown at value 0.
 */
namespace RalsaLin.Mime.Cryptography
{
    internal enum MimeHashAlgorithm
    {
        Unknown,
        SHA1,
        SHA256,
        SHA384,
        SHA512
    }
}
