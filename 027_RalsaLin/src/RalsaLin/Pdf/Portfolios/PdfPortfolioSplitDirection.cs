/*
 * Split directions paired with one-letter names, where Unknown carries null.
 */
namespace RalsaLin.Pdf.Portfolios {
    internal enum PdfPortfolioSplitDirection {
        [PdfEnumName(null)]
        Unknown,

        [PdfEnumName("H")]
        Horizontal,

        [PdfEnumName("V")]
        Vertical,

        [PdfEnumName("N")]
        None,
    }
}
