/*
 * Destination view kinds, each paired with its PDF keyword: XYZ for left, top and zoom, Fit and
 * FitB for page or content, and H, V or R suffixes for horizontal, vertical and rectangle fits.
 */
namespace RalsaLin.Pdf
{
    internal enum PdfDestinationViewType
    {
        [PdfEnumName("XYZ")]
        LeftTopZoom,
        [PdfEnumName("Fit")]
        FitPage,
        [PdfEnumName("FitH")]
        FitPageHorizontal,
        [PdfEnumName("FitV")]
        FitPageVertical,
        [PdfEnumName("FitR")]
        FitRectangle,
        [PdfEnumName("FitB")]
        FitContent,
        [PdfEnumName("FitBH")]
        FitContentHorizontal,
        [PdfEnumName("FitBV")]
        FitContentVertical
    }
}
