using RalsaLin.Shell;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Text;
using RalsaLin.Binary;
using RalsaLin.Pdf.Security;
using RalsaLin.Diagnostics;
using RalsaLin.Pagination;

namespace RalsaLin.Pdf.Rendering
{
    /// <summary>
    /// Implements the behavior of a structure managing the page setup setted by a user.
    /// </summary>
    internal sealed class PageSetup : IPageSetup
    {
        /// <summary>
        /// Held as object so this type carries no reference to the printing API; callers cast it to
        /// the ticket type they use.
        /// </summary>
        public object PrintTicket { get; set; }

        /// <summary>
        /// Gets or sets the clone DEVMODE structure of the application's printer.
        /// </summary>
        public byte[] DevMode { get; set; }

        /// <summary>
        /// Gets or sets whether to change the page orientation to landscape if the initial page orientation is portrait.
        /// </summary>
        public bool IsLandscapeOrientation { get; set; }

        /// <summary>
        /// Gets or sets a printer paper-type 
        /// </summary>
        public int PaperType { get; set; }

        /// <summary>
        /// Gets or sets the page width.
        /// </summary>
        public double PageWidth { get; set; }

        /// <summary>
        /// Gets or sets the page height.
        /// </summary>
        public double PageHeight { get; set; }

        /// <summary>
        /// Gets or sets whether to use fast printing.
        /// </summary>
        public bool IsDraftQuality { get; set; }

        /// <summary>
        /// Gets or sets whether to print in black and white only.
        /// </summary>
        public bool IsBlackWhite { get; set; }

        /// <summary>
        /// Gets or sets the printer horizontal resolution.
        /// </summary>
        public int HorizontalPrintResolution { get; set; }

        /// <summary>
        /// Gets or sets the printer vertical resolution.
        /// </summary>
        public int VerticalPrintResolution { get; set; }

        /// <summary>
        /// Gets or sets the page order.
        /// </summary>
        public int PageOrder { get; set; }

        /// <summary>
        /// Gets or sets the number of copies.
        /// </summary>
        public int? NumberOfCopies { get; set; }
    }
}
