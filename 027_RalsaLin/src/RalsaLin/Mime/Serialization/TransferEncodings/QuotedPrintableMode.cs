/*
 * Modes of quoted-printable encoding: a default mode, and one each for encoded text and encoded
 * phrases.
 */
namespace RalsaLin.Mime.Serialization.TransferEncodings
{
    internal enum QuotedPrintableMode
    {
        Default,
        EncodedText,
        EncodedPhrase
    }
}
