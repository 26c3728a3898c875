using System.Collections.Generic;
using System.Printing;
using RalsaLin.Document;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Settings for one page layout; this class holds values only and does no layout itself.
    /// </summary>
    internal sealed class PageSetup
    {
        double lineNumberDistanceFromText;
        LineNumberRestartSetting lineNumberRestartSetting;
        int lineStartingNumber;
        int lineNumberCountBy;
        BreakType sectionStart;
        Unit pageWidth;
        Unit pageHeight;
        /// <summary>
        /// Nullable, so "no starting number given" is kept apart from an explicit 0.
        /// </summary>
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
        /// Break positions are int keys; the object values carry no type, so callers must agree on
        /// what they hold.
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
        TextColumn[] textColumns;
        bool landscapeOrientation;
        int paperType;
        bool draftQuality;
        bool printBlackWhite;
        int horizontalPrintResolution;
        int verticalPrintResolution;
        PageOrder pageOrder;
        Color pageColor;
        /// <summary>
        /// Raw printer device settings kept as bytes, next to the System.Printing ticket below.
        /// </summary>
        byte[] devMode;
        PrintTicket printTicket;

        /// <summary>
        /// Nothing is set here, so every field starts at its CLR default: 0, false or null.
        /// </summary>
        public PageSetup()
        { }

        public double LineNumberDistanceFromText { get { return 0; } set { } }
        public LineNumberRestartSetting LineNumberRestartSetting { get { return default(LineNumberRestartSetting); } set { } }
        public int LineStartingNumber { get { return 0; } set { } }
        public int LineNumberCountBy { get { return 0; } set { } }
        public BreakType SectionStart { get { return default(BreakType); } set { } }
        public Unit PageWidth { get { return default(Unit); } set { } }
        public Unit PageHeight { get { return default(Unit); } set { } }
        /// <summary>
        /// Auto-implemented, so this property keeps its own hidden value apart from the
        /// startingNumber field.
        /// </summary>
        public int? StartingNumber { get; set; }
        public Unit TopMargin { get { return default(Unit); } set { } }
        public Unit BottomMargin { get { return default(Unit); } set { } }
        public Unit LeftMargin { get { return default(Unit); } set { } }
        public Unit RightMargin { get { return default(Unit); } set { } }
        public bool OddAndEvenPagesHeaderFooter { get { return true; } set { } }
        public bool DifferentFirstPageHeaderFooter { get { return true; } set { } }
        public Unit HeaderDistance { get { return default(Unit); } set { } }
        public Unit FooterDistance { get { return default(Unit); } set { } }
        public bool MirrorMargins { get { return true; } set { } }
        /// <summary>
        /// Vertical and horizontal breaks are kept in two separate dictionaries with the same int
        /// key shape.
        /// </summary>
        public Dictionary<int, object> VerticalPageBreaks { get { return null; } set { } }
        public Dictionary<int, object> HorizontalPageBreaks { get { return null; } set { } }
        public bool PrintGridlines { get { return true; } set { } }
        public bool PrintHeadings { get { return true; } set { } }
        /// <summary>
        /// Fit-to-page is kept next to the fit counts and ScaleFactor; all of them are stored and
        /// none is chosen here.
        /// </summary>
        public bool FitToPage { get { return true; } set { } }
        public int FitWidthToPages { get { return 0; } set { } }
        public int FitHeightToPages { get { return 0; } set { } }
        public double ScaleFactor { get { return 0; } set { } }

        public bool IsGrid { get { return true; } set { } }

        public TextColumn[] TextColumns { get { return null; } set { } }

        public bool LandscapeOrientation { get { return true; } set { } }
        public int PaperType { get { return 0; } set { } }
        public bool DraftQuality { get { return true; } set { } }
        public bool PrintBlackWhite { get { return true; } set { } }
        public int HorizontalPrintResolution { get { return 0; } set { } }
        public int VerticalPrintResolution { get { return 0; } set { } }
        public PageOrder PageOrder { get { return default(PageOrder); } set { } }
        public Color PageColor { get { return default(Color); } set { } }

        public byte[] DevMode { get { return null; } set { } }
        /// <summary>
        /// The print ticket is a System.Printing type, so this class depends on that assembly.
        /// </summary>
        public PrintTicket PrintTicket { get { return null; } set { } }
    }
}
