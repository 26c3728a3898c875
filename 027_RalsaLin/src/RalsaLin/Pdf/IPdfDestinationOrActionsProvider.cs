/*
 * An object with a destination or actions: raw Dest and A entries, plus a typed Destination and
 * Actions.
 */
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal interface IPdfDestinationOrActionsProvider
    {
        PdfBasicObject DestEntry { get; set; }
        PdfBasicObject AEntry { get; set; }

        PdfDestination Destination { get; set; }
        PdfActionCollection Actions { get; }
    }
}
