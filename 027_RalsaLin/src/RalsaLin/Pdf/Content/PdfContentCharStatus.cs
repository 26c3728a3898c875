/*
 * Each value is stored as one byte; Defined is zero, so a default status reads as Defined.
 */
namespace RalsaLin.Pdf.Content
{
    internal enum PdfContentCharStatus : byte
    {
        Defined,
        Undefined,
        Invalid
    }
}
