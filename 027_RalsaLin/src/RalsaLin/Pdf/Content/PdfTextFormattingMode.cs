/*
 * Text formatting modes; Default is zero and so the default value.
 */
namespace RalsaLin.Pdf.Content
{
    internal enum PdfTextFormattingMode
    {
        Default,
        WPF,
        WPFDisplay,
        HarfBuzz
    }
}
