// Used by the document renderer, the paragraph and table renderers, the content renderer and the
// fields. The layout is plain: each section starts a new page, and its elements flow top-down over
// the content boxes of its pages.
using System;
using System.Collections;
using System.Collections.Generic;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.Shapes;
using RalsaLin.Drawing;

namespace External.Rendering
{
    /// <summary>The pages of a formatted document: for each, what was formatted on it and the numbers its fields show.</summary>
    internal sealed class FormattedDocument : IAreaProvider
    {
        private readonly Document document;
        private readonly DocumentRenderer documentRenderer;
        private readonly List<Page> pages = new List<Page>();
        private readonly Dictionary<string, BookmarkInfo> bookmarks = new Dictionary<string, BookmarkInfo>();
        private int sectionNumber;
        private Section currentSection;
        private int firstPageOfSection;

        private sealed class Page
        {
            public PageInfo PageInfo;
            public FieldInfos FieldInfos;
            public RenderInfo[] RenderInfos = new RenderInfo[0];
        }

        public FormattedDocument(Document document, DocumentRenderer documentRenderer)
        {
            this.document = document;
            this.documentRenderer = documentRenderer;
        }

        public int PageCount => pages.Count;

        /// <summary>The page being formatted, counted from 1.</summary>
        public int CurrentPage { get; private set; }

        public int MaxFieldInfosPageNumber => pages.Count;

        public void Format()
        {
            pages.Clear();
            bookmarks.Clear();
            sectionNumber = 0;
            foreach (Section section in document.Sections)
            {
                sectionNumber++;
                currentSection = section;
                firstPageOfSection = pages.Count + 1;
                var formatter = new TopDownFormatter(this, documentRenderer, section.Elements);
                formatter.FormatOnAreas(null);
                if (pages.Count < firstPageOfSection)
                    AddPage();
            }
            foreach (Page page in pages)
            {
                page.FieldInfos.numPages = pages.Count;
                page.FieldInfos.sectionPages = pages.FindAll(p => p.FieldInfos.section == page.FieldInfos.section).Count;
            }
        }

        private Page AddPage()
        {
            PageSetup pageSetup = currentSection.PageSetup;
            var size = new Size(pageSetup.PageWidth.Point, pageSetup.PageHeight.Point);
            var contentBox = new Rect(pageSetup.LeftMargin.Point, pageSetup.TopMargin.Point,
                Math.Max(0, size.Width - pageSetup.LeftMargin.Point - pageSetup.RightMargin.Point),
                Math.Max(0, size.Height - pageSetup.TopMargin.Point - pageSetup.BottomMargin.Point));
            var page = new Page
            {
                PageInfo = new PageInfo(size, contentBox),
                FieldInfos = new FieldInfos(bookmarks)
                {
                    physicalPageNr = pages.Count + 1,
                    displayPageNr = pages.Count + 1 - firstPageOfSection + (pageSetup.StartingNumber ?? firstPageOfSection),
                    section = sectionNumber,
                    date = DateTime.Now,
                },
            };
            pages.Add(page);
            CurrentPage = pages.Count;
            return page;
        }

        private Page GetPage(int page) => page >= 1 && page <= pages.Count ? pages[page - 1] : null;

        public PageInfo GetPageInfo(int page) => GetPage(page)?.PageInfo;

        public FieldInfos GetFieldInfos(int page) => GetPage(page)?.FieldInfos;

        public bool HasFieldInfos(int page) => GetPage(page) != null;

        public RenderInfo[] GetRenderInfos(int page) => GetPage(page)?.RenderInfos ?? new RenderInfo[0];

        public bool IsEmptyPage(int page) => GetPage(page) == null;

        public bool IsFirstPageInSection(int page)
            => page == 1 || (GetPage(page) is Page current && GetPage(page - 1) is Page previous && current.FieldInfos.section != previous.FieldInfos.section);

        /// <summary>The bookmark field met on a page during formatting, with the page it was on.</summary>
        public bool TryGetBookmarkInfo(string name, out BookmarkInfo bookmarkInfo) => bookmarks.TryGetValue(name, out bookmarkInfo);

        public FormattedHeaderFooter GetFormattedHeader(int page) => FormatHeaderFooter(page, true);

        public FormattedHeaderFooter GetFormattedFooter(int page) => FormatHeaderFooter(page, false);

        /// <summary>
        /// The header (or footer) of the page's section: the first-page one on the section's first
        /// page when the section has one, the even-page one on even pages when it has one, else the
        /// primary one; laid out in the page's margin above (or below) the content box.
        /// </summary>
        private FormattedHeaderFooter FormatHeaderFooter(int page, bool isHeader)
        {
            Page data = GetPage(page);
            if (data == null)
                return null;
            Section section = document.Sections[data.FieldInfos.section - 1];
            HeadersFooters headersFooters = isHeader ? section.Headers : section.Footers;
            if (headersFooters == null)
                return null;
            HeaderFooter headerFooter =
                (IsFirstPageInSection(page) && section.PageSetup.DifferentFirstPageHeaderFooter ? headersFooters.FirstPage : null)
                ?? (page % 2 == 0 && section.PageSetup.OddAndEvenPagesHeaderFooter ? headersFooters.EvenPage : null)
                ?? headersFooters.Primary;
            if (headerFooter == null || headerFooter.Elements == null || headerFooter.Elements.Count == 0)
                return null;

            Rect contentBox = data.PageInfo.ContentBox;
            double distance = isHeader ? section.PageSetup.HeaderDistance.Point : section.PageSetup.FooterDistance.Point;
            var contentRenderer = new ContentRenderer(data.FieldInfos, documentRenderer, null);
            var formatted = new FormattedHeaderFooter(new Rect(contentBox.X, 0, contentBox.Width, 0));
            RenderInfo[] renderInfos = contentRenderer.Format(headerFooter.Elements, contentBox.Width, formatted);
            double height = 0;
            foreach (RenderInfo renderInfo in renderInfos)
                height += renderInfo.GetTotalHeight();
            double top = isHeader ? distance : data.PageInfo.Size.Height - distance - height;
            formatted.SetContent(renderInfos, new Rect(contentBox.X, top, contentBox.Width, height));
            return formatted;
        }

        #region IAreaProvider

        FieldInfos IAreaProvider.AreaFieldInfos => pages.Count == 0 ? null : pages[pages.Count - 1].FieldInfos;

        IFloatingDrawingsContainer IAreaProvider.FloatingDrawingsContainer => pages.Count == 0 ? null : pages[pages.Count - 1].PageInfo;

        /// <summary>A new page of the section being formatted; its content box is the area.</summary>
        Area IAreaProvider.GetNextArea()
        {
            Rect box = AddPage().PageInfo.ContentBox;
            return new Rectangle(box.X, box.Y, box.Width, box.Height);
        }

        Area IAreaProvider.ProbeNextArea()
        {
            PageSetup pageSetup = currentSection.PageSetup;
            return new Rectangle(pageSetup.LeftMargin.Point, pageSetup.TopMargin.Point,
                pageSetup.PageWidth.Point - pageSetup.LeftMargin.Point - pageSetup.RightMargin.Point,
                pageSetup.PageHeight.Point - pageSetup.TopMargin.Point - pageSetup.BottomMargin.Point);
        }

        /// <summary>Keeps what was formatted on the current page.</summary>
        void IAreaProvider.StoreRenderInfos(ArrayList renderInfos)
        {
            if (pages.Count > 0)
                pages[pages.Count - 1].RenderInfos = (RenderInfo[])renderInfos.ToArray(typeof(RenderInfo));
        }

        BlockBreakType IAreaProvider.IsAreaBreakBefore(LayoutInfo layoutInfo) => layoutInfo.PageColumnBreak;

        #endregion
    }

    /// <summary>A page: its size, its content box, its floating drawings and footnotes, its header and footer.</summary>
    internal sealed class PageInfo : IFloatingDrawingsContainer
    {
        private List<FormattedDrawingObject> floatingDrawings;
        private Rect box;
        private Rect contentBox;

        public PageInfo(Size size, Rect contentBox)
        {
            Size = size;
            this.box = new Rect(new Point(0, 0), size);
            this.contentBox = contentBox;
            CurrentTextColumnLeft = contentBox.X;
            CurrentTextColumnWidth = contentBox.Width;
            TextColumnTop = contentBox.Y;
        }

        public Size Size { get; }

        public Rect ContentBox => contentBox;

        public FormattedHeaderFooter Header { get; set; }

        public FormattedHeaderFooter Footer { get; set; }

        public Dictionary<Footnote, RenderInfo[]> FormattedFootnotes { get; } = new Dictionary<Footnote, RenderInfo[]>();

        public double FormattedFootnotesHeight { get; set; }

        public bool FormatFootnotesBelowContent { get; set; }

        public bool IsTableRowBecauseOfFootnoteReformatting { get; set; }

        public double TextColumnTop { get; set; }

        public double CurrentTextColumnLeft { get; set; }

        public double CurrentTextColumnWidth { get; set; }

        public bool HasAnyTableAnchoredBehindTextFloatingDrawing => floatingDrawings?.Exists(fd => fd.IsTableAnchoredBehindText) == true;

        public bool HasAnyFloatingDrawing => floatingDrawings != null && floatingDrawings.Count > 0;

        public List<FormattedDrawingObject> FloatingDrawings => floatingDrawings ??= new List<FormattedDrawingObject>();

        public Rect GetMaxRect(ref Rect sourceRect, double actualSourceWidth) => this.GetMaxRectCore(ref sourceRect, actualSourceWidth);

        public bool DoesFit(ref Rect contentRect, out double? newX, out bool newLine) => this.DoesFitCore(ref contentRect, out newX, out newLine);

        public bool DoesFitInRtl(ref Rect contentRect, out double? newX, out bool newLine) => this.DoesFitInRtlCore(ref contentRect, out newX, out newLine);

        Rect IFloatingDrawingArea.Box { get => box; set => box = value; }

        Rect IFloatingDrawingArea.ContentBox { get => contentBox; set => contentBox = value; }

        bool IFloatingDrawingArea.CoercePositionIfDrawingAffectsLayout => true;

        IFloatingDrawingArea IFloatingDrawingArea.RootArea => this;
    }

    /// <summary>A header or footer formatted for a page: what was formatted and where, with its floating drawings.</summary>
    internal sealed class FormattedHeaderFooter : IFloatingDrawingsContainer
    {
        private List<FormattedDrawingObject> floatingDrawings;
        private RenderInfo[] renderInfos = new RenderInfo[0];
        private Rect box;
        private Rect contentBox;

        public FormattedHeaderFooter(Rect contentRect)
        {
            ContentRect = contentRect;
            box = contentBox = contentRect;
        }

        public Rect ContentRect { get; private set; }

        internal void SetContent(RenderInfo[] renderInfos, Rect contentRect)
        {
            this.renderInfos = renderInfos;
            ContentRect = contentRect;
            box = contentBox = contentRect;
        }

        public RenderInfo[] GetRenderInfos() => renderInfos;

        public bool HasAnyTableAnchoredBehindTextFloatingDrawing => floatingDrawings?.Exists(fd => fd.IsTableAnchoredBehindText) == true;

        public bool HasAnyFloatingDrawing => floatingDrawings != null && floatingDrawings.Count > 0;

        public List<FormattedDrawingObject> FloatingDrawings => floatingDrawings ??= new List<FormattedDrawingObject>();

        public Rect GetMaxRect(ref Rect sourceRect, double actualSourceWidth) => this.GetMaxRectCore(ref sourceRect, actualSourceWidth);

        public bool DoesFit(ref Rect contentRect, out double? newX, out bool newLine) => this.DoesFitCore(ref contentRect, out newX, out newLine);

        public bool DoesFitInRtl(ref Rect contentRect, out double? newX, out bool newLine) => this.DoesFitInRtlCore(ref contentRect, out newX, out newLine);

        Rect IFloatingDrawingArea.Box { get => box; set => box = value; }

        Rect IFloatingDrawingArea.ContentBox { get => contentBox; set => contentBox = value; }

        double IFloatingDrawingArea.CurrentTextColumnLeft => contentBox.X;

        double IFloatingDrawingArea.CurrentTextColumnWidth => contentBox.Width;

        bool IFloatingDrawingArea.CoercePositionIfDrawingAffectsLayout => true;

        IFloatingDrawingArea IFloatingDrawingArea.RootArea => this;
    }

    /// <summary>
    /// Formats document elements one after the other into the areas that its provider hands out,
    /// going on in the next area when an element does not fit.
    /// </summary>
    internal sealed class TopDownFormatter
    {
        private readonly IAreaProvider areaProvider;
        private readonly DocumentRenderer documentRenderer;
        private readonly DocumentElements elements;
        internal bool? shouldParentBePlacedInArea;

        public TopDownFormatter(IAreaProvider areaProvider, DocumentRenderer documentRenderer, DocumentElements elements)
        {
            this.areaProvider = areaProvider;
            this.documentRenderer = documentRenderer;
            this.elements = elements;
        }

        /// <summary>Formats the elements (going on from the previous render info, when given); returns the area they took.</summary>
        public Area FormatOnAreas(RenderInfo previousRenderInfo)
        {
            Area area = areaProvider.GetNextArea();
            var renderInfos = new ArrayList();
            if (area == null || elements == null)
            {
                areaProvider.StoreRenderInfos(renderInfos);
                return area;
            }
            double top = area.Y, y = area.Y, maxWidth = 0;
            int start = 0;
            FormatInfo previousFormatInfo = null;
            if (previousRenderInfo != null)
            {
                start = Math.Max(0, elements.IndexOf((DocumentElement)previousRenderInfo.DocumentElement));
                if (!previousRenderInfo.FormatInfo.IsEnding)
                    previousFormatInfo = previousRenderInfo.FormatInfo;
                else
                    start++;
            }
            for (int index = start; index < elements.Count; index++)
            {
                DocumentElement element = elements[index];
                Renderer renderer = Renderer.CreateFormatter(element, documentRenderer, areaProvider.AreaFieldInfos, areaProvider.FloatingDrawingsContainer);
                while (true)
                {
                    renderer.shouldBePlacedInArea = y <= area.Y || shouldParentBePlacedInArea == true;
                    renderer.Format(new Rectangle(area.X, y, area.Width, Math.Max(0, area.Y + area.Height - y)), previousFormatInfo);
                    RenderInfo renderInfo = renderer.RenderInfo;
                    bool placed = renderInfo != null && !(renderInfo.FormatInfo.IsEmpty && !renderInfo.FormatInfo.IsComplete);
                    if (placed)
                    {
                        renderInfos.Add(renderInfo);
                        y += renderInfo.GetTotalHeight();
                        maxWidth = Math.Max(maxWidth, renderInfo.GetTotalWidth());
                        if (renderInfo.FormatInfo.IsEnding)
                        {
                            previousFormatInfo = null;
                            // A page or column break ends the area: what follows goes on in the next one.
                            if (renderInfo is BreakRenderInfo && index < elements.Count - 1)
                            {
                                areaProvider.StoreRenderInfos(renderInfos);
                                renderInfos = new ArrayList();
                                Area nextArea = areaProvider.GetNextArea();
                                if (nextArea == null)
                                    return new Rectangle(area.X, top, maxWidth, y - top);
                                area = nextArea;
                                top = y = area.Y;
                            }
                            break;
                        }
                        previousFormatInfo = renderInfo.FormatInfo;
                    }
                    else if (y <= area.Y)
                        break;

                    areaProvider.StoreRenderInfos(renderInfos);
                    renderInfos = new ArrayList();
                    Area next = areaProvider.GetNextArea();
                    if (next == null)
                        return new Rectangle(area.X, top, maxWidth, y - top);
                    area = next;
                    top = y = area.Y;
                    renderer = Renderer.CreateFormatter(element, documentRenderer, areaProvider.AreaFieldInfos, areaProvider.FloatingDrawingsContainer);
                }
            }
            areaProvider.StoreRenderInfos(renderInfos);
            return new Rectangle(area.X, top, maxWidth, y - top);
        }

        /// <summary>Formats the elements in the columns of a text frame, one after the other; returns the area they took.</summary>
        public Area FormatTextFrameWithTextColumns(Area area, TextColumn[] textColumns, double height, bool supportNegativeVerticalOffset)
            => FormatOnAreas(null);
    }
}
