// Base types used by the paragraph, table and content renderers, the document renderer and the
// formatted drawings.
using System;
using System.Collections;
using System.Collections.Generic;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Fields;
using External.Rendering.Shapes;
using RalsaLin.Drawing;

namespace External.Rendering
{
    /// <summary>An area that content is formatted into.</summary>
    internal abstract class Area
    {
        public abstract double X { get; set; }
        public abstract double Y { get; set; }
        public abstract double Width { get; set; }
        public abstract double Height { get; set; }

        public abstract Area Clone();

        /// <summary>The part of this area that an object of the given height can use from the top.</summary>
        public abstract Rectangle GetFittingRect(double yPosition, double height);

        public abstract Area Unite(Area area);
    }

    /// <summary>A rectangular area.</summary>
    internal sealed class Rectangle : Area
    {
        internal double x, y, width, height;

        public Rectangle(double x, double y, double width, double height)
        {
            this.x = x;
            this.y = y;
            this.width = width;
            this.height = height;
        }

        public Rectangle(Rectangle rect)
            : this(rect.x, rect.y, rect.width, rect.height)
        {
        }

        public override double X { get => x; set => x = value; }
        public override double Y { get => y; set => y = value; }
        public override double Width { get => width; set => width = value; }
        public override double Height { get => height; set => height = value; }

        public override Area Clone() => new Rectangle(this);

        public override Rectangle GetFittingRect(double yPosition, double height)
            => yPosition + height > y + this.height + 1e-6 ? null : new Rectangle(x, yPosition, width, height);

        public override Area Unite(Area area)
        {
            if (area == null)
                return Clone();
            double left = Math.Min(x, area.X), top = Math.Min(y, area.Y);
            double right = Math.Max(x + width, area.X + area.Width), bottom = Math.Max(y + height, area.Y + area.Height);
            return new Rectangle(left, top, right - left, bottom - top);
        }
    }

    /// <summary>How an object was laid out: its margins, the area its content takes and how it breaks.</summary>
    internal sealed class LayoutInfo
    {
        public Area ContentArea { get; set; }
        public double MarginTop { get; set; }
        public double MarginBottom { get; set; }
        public double MarginLeft { get; set; }
        public double MarginRight { get; set; }
        public double BorderSpaceTop { get; set; }
        public double BorderSpaceBottom { get; set; }
        public bool KeepTogether { get; set; }
        public bool KeepWithNext { get; set; }
        public BlockBreakType PageColumnBreak { get; set; }
        public double MinWidth { get; set; }
        public double StartingHeight { get; set; }
        public double TrailingHeight { get; set; }
        public double? FilledContentYOffset { get; set; }
    }

    /// <summary>What the formatting of an object left for the next area: whether it started and ended.</summary>
    internal abstract class FormatInfo
    {
        public abstract bool IsStarting { get; }
        public abstract bool IsEnding { get; }
        public abstract bool IsComplete { get; }
        public abstract bool StartingIsComplete { get; }
        public abstract bool EndingIsComplete { get; }
        public abstract bool IsEmpty { get; }
        public double MinWidth { get; set; }
        public double MaxWidth { get; set; }
    }

    /// <summary>The formatted state of one document object in one area.</summary>
    internal abstract class RenderInfo
    {
        protected abstract DocumentObject DocumentObjectCore { get; }
        protected abstract FormatInfo FormatInfoCore { get; }

        public DocumentObject DocumentElement => DocumentObjectCore;
        public FormatInfo FormatInfo => FormatInfoCore;
        public LayoutInfo LayoutInfo { get; } = new LayoutInfo();

        public double GetTotalHeight() => LayoutInfo.MarginTop + LayoutInfo.ContentArea.Height + LayoutInfo.MarginBottom;
        public double GetTotalWidth() => LayoutInfo.MarginLeft + LayoutInfo.ContentArea.Width + LayoutInfo.MarginRight;
        public double GetTotalBottom() => LayoutInfo.ContentArea.Y + LayoutInfo.ContentArea.Height + LayoutInfo.MarginBottom;

        /// <summary>
        /// The height that render infos stacked in one area take: from the top of the first (its
        /// top margin included) to the lowest bottom; 0 for none.
        /// </summary>
        public static double GetTotalHeight(RenderInfo[] renderInfos)
        {
            if (renderInfos == null || renderInfos.Length == 0)
                return 0;
            var first = renderInfos[0].LayoutInfo;
            return GetTotalBottom(renderInfos) - (first.ContentArea.Y - first.MarginTop);
        }

        /// <summary>The widest of the render infos, margins included; 0 for none.</summary>
        public static double GetTotalWidth(RenderInfo[] renderInfos)
        {
            double width = 0;
            if (renderInfos != null)
                foreach (var renderInfo in renderInfos)
                    width = System.Math.Max(width, renderInfo.GetTotalWidth());
            return width;
        }

        /// <summary>The lowest bottom of the render infos, bottom margins included; 0 for none.</summary>
        public static double GetTotalBottom(RenderInfo[] renderInfos)
        {
            double bottom = 0;
            if (renderInfos != null)
                foreach (var renderInfo in renderInfos)
                    bottom = System.Math.Max(bottom, renderInfo.GetTotalBottom());
            return bottom;
        }
    }

    /// <summary>Formats a document object into areas and renders what was formatted.</summary>
    internal abstract class Renderer
    {
        protected abstract DocumentObject DocumentObjectCore { get; set; }
        protected abstract RenderInfo RenderInfoCore { get; set; }
        protected abstract void FormatCore(Area area, FormatInfo previousFormatInfo);

        public DocumentRenderer DocumentRenderer { get; internal set; }
        public FieldInfos FieldInfos { get; internal set; }
        internal bool shouldBePlacedInArea;

        public DocumentObject DocumentElement => DocumentObjectCore;
        public RenderInfo RenderInfo => RenderInfoCore;

        public abstract LayoutInfo InitialLayoutInfo { get; }

        public void Format(Area area, FormatInfo previousFormatInfo) => FormatCore(area, previousFormatInfo);

        public abstract void Render(DrawingContext drawingContext);

        protected virtual void InitializeFormatter(IFloatingDrawingsContainer floatingDrawingsContainer)
        {
        }

        protected virtual void InitializeRenderer(IFloatingDrawingsContainer floatingDrawingsContainer, IFloatingDrawingsContainer rootFloatingDrawingsContainer)
        {
        }

        /// <summary>A renderer that formats the element into areas.</summary>
        public static Renderer CreateFormatter(DocumentElement element, DocumentRenderer documentRenderer, FieldInfos fieldInfos, IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            Renderer renderer = element.CreateRenderer();
            renderer.DocumentObjectCore = element;
            renderer.DocumentRenderer = documentRenderer;
            renderer.FieldInfos = fieldInfos;
            renderer.InitializeFormatter(floatingDrawingsContainer);
            return renderer;
        }

        /// <summary>Renders one formatted render info by a renderer of its element.</summary>
        public static void Render(DrawingContext drawingContext, RenderInfo renderInfo, DocumentRenderer documentRenderer, FieldInfos fieldInfos,
            IFloatingDrawingsContainer floatingDrawingsContainer = null, IFloatingDrawingsContainer rootFloatingDrawingsContainer = null)
            => RenderByInfos(drawingContext, new[] { renderInfo }, 0, 0, documentRenderer, fieldInfos, floatingDrawingsContainer, rootFloatingDrawingsContainer);

        /// <summary>Renders what was formatted, each render info by a renderer of its element, moved by the given offsets.</summary>
        public static void RenderByInfos(DrawingContext drawingContext, RenderInfo[] renderInfos, double xShift, double yShift,
            DocumentRenderer documentRenderer, FieldInfos fieldInfos,
            IFloatingDrawingsContainer floatingDrawingsContainer = null, IFloatingDrawingsContainer rootFloatingDrawingsContainer = null)
        {
            if (renderInfos == null)
                return;
            bool shifted = xShift != 0 || yShift != 0;
            if (shifted)
            {
                drawingContext.Push();
                drawingContext.PrependTransform(Matrix.CreateTranslation(xShift, yShift));
            }
            foreach (RenderInfo renderInfo in renderInfos)
            {
                Renderer renderer = ((DocumentElement)renderInfo.DocumentElement).CreateRenderer();
                renderer.DocumentObjectCore = renderInfo.DocumentElement;
                renderer.RenderInfoCore = renderInfo;
                renderer.DocumentRenderer = documentRenderer;
                renderer.FieldInfos = fieldInfos;
                renderer.InitializeRenderer(floatingDrawingsContainer, rootFloatingDrawingsContainer);
                renderer.Render(drawingContext);
            }
            if (shifted)
                drawingContext.Pop();
        }
    }

    /// <summary>The page, section and bookmark numbers that the fields of a page show.</summary>
    internal sealed class FieldInfos
    {
        internal int displayPageNr;
        internal int physicalPageNr;
        internal int section;
        internal int sectionPages;
        internal int numPages;
        internal DateTime date;
        private readonly Dictionary<string, BookmarkInfo> bookmarks;

        public FieldInfos(Dictionary<string, BookmarkInfo> bookmarks)
        {
            this.bookmarks = bookmarks;
        }

        public void AddBookmark(BookmarkField bookmarkField)
        {
            if (physicalPageNr > 0)
                bookmarks[bookmarkField.Name] = new BookmarkInfo(bookmarkField, displayPageNr, physicalPageNr);
        }

        public int GetShownPageNumber(string bookmarkName)
            => bookmarks.TryGetValue(bookmarkName, out BookmarkInfo info) ? info.shownPageNumber : -1;

        public int GetPhysicalPageNumber(string bookmarkName)
            => bookmarks.TryGetValue(bookmarkName, out BookmarkInfo info) ? info.physicalPageNumber : -1;

        /// <summary>The bookmark met on a page of this formatting pass, with the numbers of that page.</summary>
        public bool TryGetBookmarkInfo(string bookmarkName, out BookmarkInfo info) => bookmarks.TryGetValue(bookmarkName, out info);
    }

    /// <summary>A bookmark field and the page numbers (shown and physical) of the page it was formatted on.</summary>
    internal sealed class BookmarkInfo
    {
        internal readonly BookmarkField bookmark;
        internal readonly int shownPageNumber;
        internal readonly int physicalPageNumber;

        public BookmarkInfo(BookmarkField bookmark, int shownPageNumber, int physicalPageNumber)
        {
            this.bookmark = bookmark;
            this.shownPageNumber = shownPageNumber;
            this.physicalPageNumber = physicalPageNumber;
        }
    }

    /// <summary>Hands out the areas that the top-down formatter fills.</summary>
    internal interface IAreaProvider
    {
        FieldInfos AreaFieldInfos { get; }
        IFloatingDrawingsContainer FloatingDrawingsContainer { get; }
        Area GetNextArea();
        Area ProbeNextArea();
        void StoreRenderInfos(ArrayList renderInfos);
        BlockBreakType IsAreaBreakBefore(LayoutInfo layoutInfo);
    }

    [System.Flags] internal enum PageRenderOptions
    {
        None = 0,
        RenderHeader = 1,
        RenderContent = 2,
        RenderFooter = 4,
        RenderDefaultBackground = 8,
    }
}
