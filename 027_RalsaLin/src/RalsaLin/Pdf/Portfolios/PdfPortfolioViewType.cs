/*
 * Portfolio view types: Custom (0, with a null name), three with one-letter names, and four with
 * no PdfEnumName.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Portfolios {
    [Obfuscation]
    internal enum PdfPortfolioViewType {

        [PdfEnumName(null)]
        Custom,

        /// <remarks><c>/D</c></remarks>
        [PdfEnumName("D")]
        Details,

        /// <remarks><c>/T</c></remarks>
        [PdfEnumName("T")]
        Tile,

        /// <remarks><c>/H</c></remarks>
        [PdfEnumName("H")]
        Hidden,

        FilmStrip,
        FreeForm,
        Linear,
        Tree,
    }
}
