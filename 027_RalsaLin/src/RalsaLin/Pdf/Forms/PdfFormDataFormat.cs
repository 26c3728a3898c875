/*
 * Names four form data formats, FDF, XFDF, HTML and PDF, numbered 0 to 3.
 */
namespace RalsaLin.Pdf.Forms {
    internal enum PdfFormDataFormat {
        FDF,
        XFDF,
        HTML,
        PDF
    }
}
