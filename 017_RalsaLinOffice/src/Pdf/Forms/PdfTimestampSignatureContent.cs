/*
 * Wraps raw timestamp token bytes as signature content, adding nothing to the base.
 */
namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfTimestampSignatureContent : PdfSignatureContent
    {
        internal PdfTimestampSignatureContent(byte[] rawData) : base(rawData)
        {
        }
    }
}
