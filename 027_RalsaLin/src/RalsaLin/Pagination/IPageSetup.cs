/*
 * Printer page setup: DevMode bytes, page order, print ticket, orientation, paper, page size,
 * quality, colour mode, resolution and an optional copy count.
 */
namespace RalsaLin.Pagination
{
    internal interface IPageSetup
    {
        byte[] DevMode { get; }
        int PageOrder { get; }

        object PrintTicket { get; }

        bool IsLandscapeOrientation { get; }
        int PaperType { get; }
        double PageWidth { get; }
        double PageHeight { get; }
        bool IsDraftQuality { get; }
        bool IsBlackWhite { get; }
        int HorizontalPrintResolution { get; }
        int VerticalPrintResolution { get; }
        int? NumberOfCopies { get; }
    }
}
