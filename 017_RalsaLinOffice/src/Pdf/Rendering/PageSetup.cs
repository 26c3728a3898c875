/*
 * Holds the page and print settings for rendering as mutable properties with no logic of their
 * own: a print ticket and device mode, orientation, paper type and size, draft and black-and-white
 * flags, resolutions, page order and an optional copy count.
 */
namespace RalsaLin.Office.Pdf.Rendering
{
    using RalsaLin.Office.Pagination;

    internal sealed class PageSetup : IPageSetup
    {
        public object PrintTicket { get; set; }

        public byte[] DevMode { get; set; }

        public bool IsLandscapeOrientation { get; set; }

        public int PaperType { get; set; }

        public double PageWidth { get; set; }

        public double PageHeight { get; set; }

        public bool IsDraftQuality { get; set; }

        public bool IsBlackWhite { get; set; }

        public int HorizontalPrintResolution { get; set; }

        public int VerticalPrintResolution { get; set; }

        public int PageOrder { get; set; }

        public int? NumberOfCopies { get; set; }
    }
}
