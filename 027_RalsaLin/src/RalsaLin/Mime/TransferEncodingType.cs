/*
 * Content transfer encodings: 7bit, 8bit, binary, quoted-printable and base64, with Unknown at
 * zero.
 */
namespace RalsaLin.Mime
{
    internal enum TransferEncodingType
    {
        Unknown,
        SevenBit,
        EightBit,
        Binary,
        QuotedPrintable,
        Base64
    }
}
