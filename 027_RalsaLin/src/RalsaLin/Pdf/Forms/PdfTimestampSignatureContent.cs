/*
 * Signature content built from raw timestamp token bytes, adding no behavior.
 */
namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfTimestampSignatureContent : PdfSignatureContent
    {
        internal PdfTimestampSignatureContent(byte[] rawData) : base(rawData)
        {
        }
    }
}
