/*
 * Keeps the page layout and print settings of one document section as a mutable set of values:
 * page size, margins, header and footer distances, line numbering, text columns, page breaks,
 * fit-to-page scaling, colour and printer data. Setters store what they are given with no checks
 * and no derived values, and getters return it unchanged. The explicit IPageSetup members give
 * pagination and printing a narrower read-only view, turning sizes into points, the page order
 * into a number and absent data into null.
 */
using System.Collections.Generic;
using System.Printing;
using RalsaLin.Document;
using RalsaLin.Pagination;
using Color = RalsaLin.Drawing.Color;

namespace External.Rendering.DocumentObjectModel
{
    internal sealed class PageSetup : IPageSetup
    {
        double lineNumberDistanceFromText;
        LineNumberRestartSetting lineNumberRestartSetting;
        /// <summary>
        /// LineStartingNumber and LineNumberCountBy are plain ints with no check, so a count-by of
        /// 0 or a negative start is stored as it is.
        /// </summary>
        int lineStartingNumber;
        int lineNumberCountBy;
        BreakType sectionStart;
        Unit pageWidth;
        Unit pageHeight;
        int? startingNumber;
        Unit topMargin;
        Unit bottomMargin;
        Unit leftMargin;
        Unit rightMargin;
        bool oddAndEvenPagesHeaderFooter;
        bool differentFirstPageHeaderFooter;
        Unit headerDistance;
        Unit footerDistance;
        bool mirrorMargins;
        /// <summary>
        /// Both break dictionaries are keyed by int, hold untyped values and stay null until set,
        /// so readers of VerticalPageBreaks and HorizontalPageBreaks have to allow for null.
        /// </summary>
        Dictionary<int, object> verticalPageBreaks;
        Dictionary<int, object> horizontalPageBreaks;
        bool printGridlines;
        bool printHeadings;
        bool fitToPage;
        int fitWidthToPages;
        int fitHeightToPages;
        double scaleFactor;
        bool isGrid;
        /// <summary>
        /// The array is stored by reference, not copied, so later changes to a caller's array show
        /// through TextColumns; it is null until set.
        /// </summary>
        TextColumn[] textColumns;
        bool landscapeOrientation;
        int paperType;
        bool draftQuality;
        bool printBlackWhite;
        int horizontalPrintResolution;
        int verticalPrintResolution;
        PageOrder pageOrder;
        Color pageColor;
        byte[] devMode;
        PrintTicket printTicket;

        /// <summary>
        /// Sets nothing, so every field keeps its type default until assigned: counts and scale
        /// start at 0, flags at false, and arrays and dictionaries at null. Only
        /// ChapterHeadingStyleIndex starts at -1, through its initializer.
        /// </summary>
        public PageSetup()
        { }

        public double LineNumberDistanceFromText { get { return this.lineNumberDistanceFromText; } set { this.lineNumberDistanceFromText = value; } }
        public LineNumberRestartSetting LineNumberRestartSetting { get { return this.lineNumberRestartSetting; } set { this.lineNumberRestartSetting = value; } }
        public int LineStartingNumber { get { return this.lineStartingNumber; } set { this.lineStartingNumber = value; } }
        public int LineNumberCountBy { get { return this.lineNumberCountBy; } set { this.lineNumberCountBy = value; } }
        public BreakType SectionStart { get { return this.sectionStart; } set { this.sectionStart = value; } }
        public Unit PageWidth { get { return this.pageWidth; } set { this.pageWidth = value; } }
        public Unit PageHeight { get { return this.pageHeight; } set { this.pageHeight = value; } }
        public int? StartingNumber { get; set; }
        public Unit TopMargin { get { return this.topMargin; } set { this.topMargin = value; } }
        public Unit BottomMargin { get { return this.bottomMargin; } set { this.bottomMargin = value; } }
        public Unit LeftMargin { get { return this.leftMargin; } set { this.leftMargin = value; } }
        public Unit RightMargin { get { return this.rightMargin; } set { this.rightMargin = value; } }
        public bool OddAndEvenPagesHeaderFooter { get { return this.oddAndEvenPagesHeaderFooter; } set { this.oddAndEvenPagesHeaderFooter = value; } }
        public bool DifferentFirstPageHeaderFooter { get { return this.differentFirstPageHeaderFooter; } set { this.differentFirstPageHeaderFooter = value; } }
        public Unit HeaderDistance { get { return this.headerDistance; } set { this.headerDistance = value; } }
        public Unit FooterDistance { get { return this.footerDistance; } set { this.footerDistance = value; } }
        public bool MirrorMargins { get { return this.mirrorMargins; } set { this.mirrorMargins = value; } }
        public Dictionary<int, object> VerticalPageBreaks { get { return this.verticalPageBreaks; } set { this.verticalPageBreaks = value; } }
        public Dictionary<int, object> HorizontalPageBreaks { get { return this.horizontalPageBreaks; } set { this.horizontalPageBreaks = value; } }
        public bool PrintGridlines { get { return this.printGridlines; } set { this.printGridlines = value; } }
        public bool PrintHeadings { get { return this.printHeadings; } set { this.printHeadings = value; } }
        /// <summary>
        /// FitToPage, FitWidthToPages and FitHeightToPages are stored apart, and setting one never
        /// changes the others or ScaleFactor.
        /// </summary>
        public bool FitToPage { get { return this.fitToPage; } set { this.fitToPage = value; } }
        public int FitWidthToPages { get { return this.fitWidthToPages; } set { this.fitWidthToPages = value; } }
        public int FitHeightToPages { get { return this.fitHeightToPages; } set { this.fitHeightToPages = value; } }
        /// <summary>
        /// No range is enforced, and a setup where this was never set reads 0 here.
        /// </summary>
        public double ScaleFactor { get { return this.scaleFactor; } set { this.scaleFactor = value; } }

        public bool IsGrid { get { return this.isGrid; } set { this.isGrid = value; } }

        public TextColumn[] TextColumns { get { return this.textColumns; } set { this.textColumns = value; } }

        public bool LandscapeOrientation { get { return this.landscapeOrientation; } set { this.landscapeOrientation = value; } }
        public int PaperType { get { return this.paperType; } set { this.paperType = value; } }
        public bool DraftQuality { get { return this.draftQuality; } set { this.draftQuality = value; } }
        public bool PrintBlackWhite { get { return this.printBlackWhite; } set { this.printBlackWhite = value; } }
        public int HorizontalPrintResolution { get { return this.horizontalPrintResolution; } set { this.horizontalPrintResolution = value; } }
        public int VerticalPrintResolution { get { return this.verticalPrintResolution; } set { this.verticalPrintResolution = value; } }
        public PageOrder PageOrder { get { return this.pageOrder; } set { this.pageOrder = value; } }
        public Color PageColor { get { return this.pageColor; } set { this.pageColor = value; } }

        public byte[] DevMode { get { return this.devMode; } set { this.devMode = value; } }
        /// <summary>
        /// DevMode and PrintTicket are kept as two separate references that are not copied, and
        /// nothing here keeps them in step.
        /// </summary>
        public PrintTicket PrintTicket { get { return this.printTicket; } set { this.printTicket = value; } }

        /// <summary>
        /// Gets or sets a value indicating whether the section runs right to left (columns from the right).
        /// </summary>
        public bool RightToLeft { get; set; }

        /// <summary>
        /// Gets or sets the borders drawn around the pages of the section, or null.
        /// </summary>
        public PageBorders PageBorders { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether a line is drawn between the text columns.
        /// </summary>
        public bool LineBetweenColumns { get; set; }

        /// <summary>
        /// Gets or sets the number format of the page numbers, as field number formats name it.
        /// </summary>
        public string PageNumberFormat { get; set; }

        /// <summary>
        /// Gets or sets the heading level whose list number prefixes page numbers; -1 for none.
        /// </summary>
        public int ChapterHeadingStyleIndex { get; set; } = -1;

        /// <summary>
        /// Gets or sets the text between the chapter number and the page number; null when page
        /// numbers hold no chapter number.
        /// </summary>
        public string ChapterNumberSeparator { get; set; }

        /// <summary>
        /// Casts the enum to its numeric value, so interface users see the PageOrder member values
        /// and are affected if those values change.
        /// </summary>
        int IPageSetup.PageOrder => (int)PageOrder;

        /// <summary>
        /// Typed as object, so the interface carries no System.Printing type; it returns the stored
        /// ticket instance or null.
        /// </summary>
        object IPageSetup.PrintTicket => PrintTicket;

        /// <summary>
        /// This member and IsDraftQuality and IsBlackWhite pass the stored flag through unchanged
        /// under a different name.
        /// </summary>
        bool IPageSetup.IsLandscapeOrientation => LandscapeOrientation;

        /// <summary>
        /// Reads Unit.Point, so interface users get the width in points whatever unit PageWidth was
        /// set in; PageHeight below converts the same way.
        /// </summary>
        double IPageSetup.PageWidth => PageWidth.Point;

        double IPageSetup.PageHeight => PageHeight.Point;

        bool IPageSetup.IsDraftQuality => DraftQuality;

        bool IPageSetup.IsBlackWhite => PrintBlackWhite;

        /// <summary>
        /// No copy count is stored in this setup, so the interface always reports null for it.
        /// </summary>
        int? IPageSetup.NumberOfCopies => null;
    }
}
