/*
 * Lays out a list of document elements one below another inside a fixed area, and later draws the
 * resulting render infos into a rectangle. Format creates one renderer per element, gives each an
 * area that begins where the previous element's content height ended, and collects their
 * RenderInfo objects. Render replays those objects through new renderers after setting clipping,
 * rotation, alignment and optional scaling on the shared XGraphics, then restores its state.
 * FormatMinMaxWidth reports the largest minimum and maximum widths across the elements. Every
 * renderer created here shares the same field infos, document renderer and graphics.
 */
using System;
using System.Collections;
using External.Drawing;
using External.Rendering.DocumentObjectModel;
namespace External.Rendering
{
    internal sealed class ContentRenderer
    {
        private readonly FieldInfos fieldInfos;
        private readonly DocumentRenderer documentRenderer;
        private readonly XGraphics gfx;
        public ContentRenderer(FieldInfos fieldInfos, DocumentRenderer documentRenderer, XGraphics gfx)
        {
            this.fieldInfos = fieldInfos;
            this.documentRenderer = documentRenderer;
            this.gfx = gfx;
        }
        /// <summary>
        /// The height is taken from the graphics page size, and no previous render info is passed,
        /// so every element starts a fresh format.
        /// </summary>
        public RenderInfo[] Format(DocumentElements elements, double availableWidth) => Format(elements, new XSize(availableWidth, gfx.PageSize.Height), null, null);
        /// <summary>
        /// Only the first element may continue from previousRenderInfo's format state, and only
        /// when shouldBePlacedInArea is null or true; later elements always get a null format info.
        /// </summary>
        public RenderInfo[] Format(DocumentElements elements, XSize availableSize, RenderInfo previousRenderInfo, bool? shouldBePlacedInArea)
        {
            RenderInfo[] array = new RenderInfo[elements.Count];
            double top = 0.0;
            for (int i = 0; i < elements.Count; i++)
            {
                FormatInfo formatInfo = null;
                if (i == 0 && previousRenderInfo != null && shouldBePlacedInArea != false)
                {
                    formatInfo = previousRenderInfo.FormatInfo;
                }
                // Each area starts at the accumulated top and loses the height already used; with
                // an available height of 500 and a first element 120 high, the second area starts
                // at 120 with height 380.
                AreaProvider areaProvider = new AreaProvider(new Area(0.0, top, availableSize.Width, availableSize.Height - top), fieldInfos);
                Renderer renderer = Renderer.Create(gfx, documentRenderer, elements[i], areaProvider.AreaFieldInfos);
                renderer.Format(areaProvider.GetNextArea(), formatInfo);
                array[i] = renderer.RenderInfo;
                top += array[i].LayoutInfo.ContentArea.Height;
            }
            return array;
        }
        /// <summary>
        /// True when the last render info finished (ending or empty) and belongs to the last
        /// element; lastRenderInfo is dereferenced before the element count is checked, so it must
        /// not be null even for an empty list.
        /// </summary>
        public static bool IsFormatComplete(DocumentElements elements, RenderInfo lastRenderInfo)
        {
            if (!lastRenderInfo.FormatInfo.IsEnding && !lastRenderInfo.FormatInfo.IsEmpty)
            {
                return false;
            }
            return elements.Count == 0 || lastRenderInfo.DocumentObject == elements[elements.Count - 1];
        }
        /// <summary>
        /// Takes the maximum over elements rather than a sum: minimum widths of 30 and 50 give 50.
        /// An empty list yields 0 for both.
        /// </summary>
        public void FormatMinMaxWidth(DocumentElements elements, out double minWidth, out double maxWidth)
        {
            minWidth = 0.0;
            maxWidth = 0.0;
            for (int i = 0; i < elements.Count; i++)
            {
                // Uses the shared field infos directly, since no area is needed to measure widths.
                Renderer renderer = Renderer.Create(gfx, documentRenderer, elements[i], fieldInfos);
                renderer.FormatMinMaxWidth(out double elementMinWidth, out double elementMaxWidth);
                if (elementMinWidth > minWidth)
                {
                    minWidth = elementMinWidth;
                }
                if (elementMaxWidth > maxWidth)
                {
                    maxWidth = elementMaxWidth;
                }
            }
        }
        /// <summary>
        /// The order translate, rotate, then scale matters: scaling happens around the already
        /// rotated origin at the area corner. The saved state is restored at the end so the clip
        /// and transforms do not affect later drawing on the same graphics.
        /// </summary>
        internal void Render(RenderInfo[] content, XSize contentSize, XRect availableArea, Padding? clipPadding, VerticalAlignment verticalAlignment, TextDirection textDirection, bool fitText)
        {
            XGraphicsState state = gfx.Save();
            if (clipPadding.HasValue)
            {
                XRect rectFromPadding = GetRectFromPadding(availableArea, clipPadding.Value);
                gfx.IntersectClip(rectFromPadding);
            }
            bool rotated = textDirection != TextDirection.Horizontal;
            // The scale factor is always computed but only applied when fitText is set; otherwise
            // content larger than the area is drawn at full size.
            XSize xSize = CalculateFittingContentSize(contentSize, availableArea.Size, rotated, out double scaleFactor);
            double verticalOffset = CalculateVerticalOffset(xSize.Height, availableArea.Size, verticalAlignment, rotated);
            XPoint location = CalculateLocationRotation(availableArea, verticalOffset, textDirection, out double angle);
            gfx.TranslateTransform(location.X, location.Y);
            gfx.RotateTransform(angle);
            if (fitText && scaleFactor != 1.0)
            {
                gfx.ScaleTransform(scaleFactor);
            }
            foreach (RenderInfo renderInfo in content)
            {
                Renderer renderer = Renderer.Create(gfx, documentRenderer, renderInfo, fieldInfos);
                renderer.Render();
            }
            gfx.Restore(state);
        }
        /// <summary>
        /// Clamps the content to the available size, swapping the available width and height when
        /// rotated because rotated content's height runs along the area's width. The scale is the
        /// smaller ratio, which keeps the aspect ratio: 200x100 content in a 100x100 area clamps to
        /// 100x100 and gives min(0.5, 1.0) = 0.5. Empty content comes back unchanged with scale 1.
        /// </summary>
        private static XSize CalculateFittingContentSize(XSize contentSize, XSize availableSize, bool rotated, out double scaleFactor)
        {
            scaleFactor = 1.0;
            if (contentSize.IsEmpty)
            {
                return contentSize;
            }
            XSize xSize = contentSize;
            if (!rotated)
            {
                xSize.Height = Math.Min(xSize.Height, availableSize.Height);
                xSize.Width = Math.Min(xSize.Width, availableSize.Width);
            }
            else
            {
                xSize.Height = Math.Min(xSize.Height, availableSize.Width);
                xSize.Width = Math.Min(xSize.Width, availableSize.Height);
            }
            // The positive-size check keeps the ratios from dividing by zero.
            if (xSize != contentSize && contentSize.Width > 0.0 && contentSize.Height > 0.0)
            {
                scaleFactor = Math.Min(xSize.Width / contentSize.Width, xSize.Height / contentSize.Height);
            }
            return xSize;
        }
        /// <summary>
        /// Measures the free space along the axis that is vertical after rotation; with 100
        /// available and content 40, Center gives 30, Bottom gives 60, and any other alignment
        /// gives 0.
        /// </summary>
        private static double CalculateVerticalOffset(double contentHeight, XSize availableSize, VerticalAlignment verticalAlignment, bool rotated)
        {
            double availableHeight = rotated ? availableSize.Width : availableSize.Height;
            switch (verticalAlignment)
            {
                case VerticalAlignment.Center:
                    return (availableHeight - contentHeight) / 2.0;
                case VerticalAlignment.Bottom:
                    return availableHeight - contentHeight;
                default:
                    return 0.0;
            }
        }
        /// <summary>
        /// Upward puts the origin at the bottom-left and rotates -90 so the offset moves right;
        /// Downward uses the top-right with 90 and moves left. Any other direction throws.
        /// </summary>
        private static XPoint CalculateLocationRotation(XRect availableArea, double verticalOffset, TextDirection textDirection, out double angle)
        {
            XPoint location;
            switch (textDirection)
            {
                case TextDirection.Horizontal:
                    location = availableArea.Location;
                    location.Offset(0.0, verticalOffset);
                    angle = 0.0;
                    break;
                case TextDirection.Upward:
                    location = availableArea.BottomLeft;
                    location.Offset(verticalOffset, 0.0);
                    angle = -90.0;
                    break;
                case TextDirection.Downward:
                    location = availableArea.TopRight;
                    location.Offset(-verticalOffset, 0.0);
                    angle = 90.0;
                    break;
                default:
                    throw new InvalidOperationException();
            }
            return location;
        }
        /// <summary>
        /// Shrinks the rectangle by the padding in points on each side: a 0,0,100,50 rectangle with
        /// 5 on every side becomes 5,5,90,40. Padding larger than the rectangle gives a negative
        /// width or height.
        /// </summary>
        internal static XRect GetRectFromPadding(XRect parentRect, Padding padding)
        {
            return new XRect(parentRect.X + padding.Left.Point, parentRect.Y + padding.Top.Point, parentRect.Width - padding.Left.Point - padding.Right.Point, parentRect.Height - padding.Top.Point - padding.Bottom.Point);
        }
        /// <summary>
        /// Hands out one fixed area: GetNextArea and ProbeNextArea return the same area on every
        /// call, and every break query answers FixedBreak.
        /// </summary>
        private sealed class AreaProvider : IAreaProvider
        {
            private Area area;
            public RenderInfo[] RenderInfos { get; private set; }
            public AreaProvider(Area area, FieldInfos fieldInfos)
            {
                this.area = area;
                AreaFieldInfos = fieldInfos;
            }
            public FieldInfos AreaFieldInfos { get; private set; }
            public Area GetNextArea() => area;
            public Area ProbeNextArea() => area;
            public void StoreRenderInfos(ArrayList renderInfos) => RenderInfos = (RenderInfo[])renderInfos.ToArray(typeof(RenderInfo));
            public BlockBreakType IsAreaBreakBefore(LayoutInfo layoutInfo) => BlockBreakType.FixedBreak;
        }
    }
}
