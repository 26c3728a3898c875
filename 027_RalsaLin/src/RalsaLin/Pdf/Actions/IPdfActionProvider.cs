/*
 * Gives read and write access to the PdfDictionary of a first action.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Actions
{
    internal interface IPdfActionProvider
    {
        PdfDictionary First { get; set; }
    }
}
