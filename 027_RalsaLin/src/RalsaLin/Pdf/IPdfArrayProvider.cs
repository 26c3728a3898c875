/*
 * An object backed by a PdfArray that can be read and replaced.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal interface IPdfArrayProvider
    {
        PdfArray Array { get; set; }
    }
}
