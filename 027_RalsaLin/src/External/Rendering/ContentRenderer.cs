/*
 * Formats document elements into one rectangular area and draws the resulting render infos,
 * scaled, rotated and aligned inside a target rectangle. Every Format overload ends in the one
 * that pairs a single-area AreaProvider with a TopDownFormatter and returns whatever infos the
 * formatter stored in that provider. FormatMinMaxWidth runs the same formatting pass only to
 * measure the widest minimum and maximum widths. Render first works out scale, vertical offset,
 * location and angle. It then draws up to three passes through one transform helper: floating
 * drawings behind text, the content, then drawings in front of text. The internal textColumns and
 * parentHeight fields, set from outside, change how Format lays out content.
 */
using External.Rendering.DocumentObjectModel;
using External.Rendering.Shapes;
using RalsaLin.Drawing;
using System;
using System.Collections;
using External.Rendering;

namespace External.Rendering
{
    /// <summary>
    /// Helper class for formatting and rendering document elements.
    /// </summary>
    internal sealed class ContentRenderer
    {
        /// <summary>
        /// The root container is optional; Render uses it to decide which behind-text drawings to
        /// skip and where in-front-of-text drawings are drawn.
        /// </summary>
        public ContentRenderer(FieldInfos fieldInfos, DocumentRenderer documentRenderer, IFloatingDrawingsContainer rootFloatingDrawingsContainer = null)
        {
            this.fieldInfos = fieldInfos;
            this.documentRenderer = documentRenderer;
            RootFloatingDrawingsContainer = rootFloatingDrawingsContainer;
        }
        /// <summary>
        /// Gets the document renderer object.
        /// </summary>
        internal DocumentRenderer DocumentRenderer { get { return this.documentRenderer; } }

        /// <summary>
        /// Gets the root drawings container.
        /// </summary>
        public IFloatingDrawingsContainer RootFloatingDrawingsContainer { get; }

        /// <summary>
        /// Formats the content.
        /// </summary>
        public RenderInfo[] Format(DocumentElements elements, double availableWidth, IFloatingDrawingsContainer floatingDrawingsContainer = null)
        {
            // Height is double.MaxValue, so only the width constrains layout; formatting starts
            // fresh (no previous info) and the placement hint is left null.
            return Format(elements, new Size(availableWidth, double.MaxValue), null, null, floatingDrawingsContainer);
        }

        /// <summary>
        /// Formats the content.
        /// </summary>
        public RenderInfo[] Format(DocumentElements elements, Size availableSize, RenderInfo previousRenderInfo, bool? shouldBePlacedInArea, IFloatingDrawingsContainer floatingDrawingsContainer = null)
        {
            Area formattedArea;
            // The formatted area is discarded; callers of this overload only need the render
            // infos.
            return this.Format(elements, availableSize, previousRenderInfo, shouldBePlacedInArea, floatingDrawingsContainer, out formattedArea);
        }

        /// <summary>
        /// Formats the content.
        /// </summary>
        public RenderInfo[] Format(DocumentElements elements, Size availableSize, 
            RenderInfo previousRenderInfo, bool? shouldBePlacedInArea, 
            IFloatingDrawingsContainer floatingDrawingsContainer, out Area area)
        {
            // The size becomes a rectangle at the origin, so formatted positions are relative to
            // the content's own top-left corner.
            return this.Format(elements, new Rectangle(0, 0, availableSize.Width, availableSize.Height),
                previousRenderInfo, shouldBePlacedInArea, floatingDrawingsContainer, out area);
        }

        /// <summary>
        /// Formats the content.
        /// </summary>
        public RenderInfo[] Format(DocumentElements elements, Area area, RenderInfo previousRenderInfo, bool? shouldBePlacedInArea,
            IFloatingDrawingsContainer floatingDrawingsContainer, out Area formattedArea)
        {
            // The provider yields its area only once, so all formatting happens in this one area
            // and cannot spill into a second.
            AreaProvider areaProvider = new AreaProvider(area, this.fieldInfos, floatingDrawingsContainer);
            TopDownFormatter formatter = new TopDownFormatter(areaProvider, this.documentRenderer, elements);
            formatter.shouldParentBePlacedInArea = shouldBePlacedInArea;
            // With textColumns null or holding at most one column, the null-conditional comparison
            // is false and normal area formatting continues from previousRenderInfo. A null
            // parentHeight becomes unbounded for the column path.
            formattedArea = textColumns?.Length > 1
                ? formatter.FormatTextFrameWithTextColumns(area, textColumns, parentHeight ?? double.MaxValue, supportNegativeVerticalOffset: false)
                : formatter.FormatOnAreas(previousRenderInfo);
            // Filled through StoreRenderInfos during formatting; stays null if the formatter never
            // stores anything.
            return areaProvider.RenderInfos;
        }

        /// <summary>
        /// Checks whether the format finished successfully and all elements have been printed.
        /// </summary>
        public static bool IsFormatComplete(DocumentElements elements, RenderInfo lastRenderInfo)
        {
            // With elements and a last info present, completion needs a finished ending and the
            // very last element (compared by reference) to be the one that last info belongs to.
            if (lastRenderInfo != null && elements != null && elements.Count > 0)
                return
                    lastRenderInfo.FormatInfo.EndingIsComplete &&
                    Object.ReferenceEquals(elements.Last, lastRenderInfo.DocumentElement);

            // Reached with a non-empty list only when lastRenderInfo is null, which yields false;
            // a null or empty list counts as complete.
            return elements == null || elements.Count == 0 || lastRenderInfo != null;
        }

        /// <summary>
        /// Convenience overload: unbounded height and no previous render info.
        /// </summary>
        public void FormatMinMaxWidth(DocumentElements elements, double areaWidth, IFloatingDrawingsContainer floatingDrawingsContainer, out double minWidth, out double maxWidth, out bool hasMoreThanOneLine)
        {
            FormatMinMaxWidth(elements, areaWidth, double.MaxValue, floatingDrawingsContainer,
                prevRenderInfo:null, out minWidth, out maxWidth, out hasMoreThanOneLine);
        }
        /// <summary>
        /// Widths are maxima over all render infos. Example: infos with min/max 10/50 and 20/30
        /// give minWidth 20 and maxWidth 50.
        /// </summary>
        public void FormatMinMaxWidth(DocumentElements elements, double areaWidth, double areaHeight, IFloatingDrawingsContainer floatingDrawingsContainer, RenderInfo prevRenderInfo, out double minWidth, out double maxWidth, out bool hasMoreThanOneLine)
        {
            AreaProvider areaProvider = new AreaProvider(new Rectangle(0, 0, areaWidth, areaHeight), this.fieldInfos, floatingDrawingsContainer);
            TopDownFormatter formatter = new TopDownFormatter(areaProvider, this.documentRenderer, elements);
            formatter.FormatOnAreas(prevRenderInfo);
            // Starting at zero means no render infos yields 0 for both widths.
            minWidth = maxWidth = 0;
            if (areaProvider.RenderInfos != null)
                foreach (RenderInfo ri in areaProvider.RenderInfos)
                {
                    double minNew = ri.FormatInfo.MinWidth;
                    double maxNew = ri.FormatInfo.MaxWidth;
                    if (minNew > minWidth)
                        minWidth = minNew;
                    if (maxNew > maxWidth)
                        maxWidth = maxNew;
                }
            // Floating drawings can widen both results to their widest render bounds, so content
            // never measures narrower than its drawings.
            if (floatingDrawingsContainer != null)
            {
                double w = floatingDrawingsContainer.MaxRenderBoundsWidth();
                minWidth = Math.Max(minWidth, w);
                maxWidth = Math.Max(maxWidth, w);
            }
            hasMoreThanOneLine = HasContentMoreThanOneLine(areaProvider.RenderInfos);
        }
        /// <summary>
        /// True for more than one render info, or a single paragraph info with more than one line;
        /// null, empty or a single non-paragraph info gives false.
        /// </summary>
        static bool HasContentMoreThanOneLine(RenderInfo[] content)
        {
            if (content != null && content.Length != 0)
            {
                if (content.Length > 1)
                    return true;
                ParagraphRenderInfo p = content[0] as ParagraphRenderInfo;
                if (p != null && p.FormatInfo.LineCount > 1)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Renders content.
        /// </summary>
        internal void Render(DrawingContext drawingContext, RenderInfo[] content, Size contentSize, Rect availableArea, 
            Thickness? clipPadding, VerticalAlignment verticalAlignment, TextDirection textDirection, bool fitText, bool fitFrame, IFloatingDrawingsContainer floatingDrawingsContainer = null)
        {
            // Stays 1 unless fitText shrinks the content; it is never raised above 1.
            double scaleFactor = 1;
            if (fitText)
                contentSize = CalculateFittingContentSize(contentSize, availableArea.Size,
                    rotated: textDirection!=TextDirection.LeftToRight,
                    scaleFactor: out scaleFactor);

            // Uses the possibly scaled height, so fitted content is aligned by its reduced size.
            double verticalOffset = CalculateVerticalOffset(contentSize.Height, availableArea.Size, verticalAlignment, 
                rotated: textDirection!=TextDirection.LeftToRight);
            double angle;
            Point location = CalculateLocationRotation(availableArea, verticalOffset, textDirection, out angle);

            // Saved box positions are written by the first pass and restored by the third; both
            // passes run under the same condition.
            Point previousBoxPosition = default(Point), previousContentBoxPosition = default(Point);
            // First pass: shift the container's boxes and drawings by the render offset, then draw
            // drawings behind text. No clip padding is passed here, so this pass is never clipped.
            if (floatingDrawingsContainer != null && floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                this.Render(drawingContext, contentSize, availableArea, default(Thickness?), fitFrame, scaleFactor, angle, location, (double xShift, double yShift) =>
                {
                    Rect box = floatingDrawingsContainer.Box;
                    previousBoxPosition = box.Location;
                    Point relativeLocation = previousBoxPosition;
                    relativeLocation.Offset(xShift, yShift);
                    floatingDrawingsContainer.Box = new Rect(relativeLocation, box.Size);

                    Rect contentBox = floatingDrawingsContainer.ContentBox;
                    previousContentBoxPosition = contentBox.Location;
                    relativeLocation = previousContentBoxPosition;
                    relativeLocation.Offset(xShift, yShift); 
                    floatingDrawingsContainer.ContentBox = new Rect(relativeLocation, contentBox.Size);

                    // Every drawing records its previous position, but those laid out outside the
                    // cell keep their current bounds.
                    foreach (FormattedDrawingObject fd in floatingDrawingsContainer.FloatingDrawings)
                    {
                        Point p = fd.BoundsTopLeft;
                        fd.PreviousPosition = p;
                        if (!fd.Drawing.Location.LayoutOutsideCell)
                        {
                            p.Offset(xShift, yShift);
                            fd.BoundsTopLeft = p;
                        }
                    }
                    // Only behind-text and layout drawings are drawn in this pass; the filter
                    // decides which of them are skipped.
                    floatingDrawingsContainer.RenderFloatingDrawings(drawingContext, this.documentRenderer,
                        this.fieldInfos, renderInFrontOfTextAndLayoutDrawings:false,
                        (FormattedDrawingObject fd)=>
                        {
                            // Drawings that are not behind text always pass the filter.
                            if (!fd.IsBehindTextAndDoesntAffectLayout)
                                return true;
                            // Behind-text drawings also held by the root container are skipped.
                            // With a real drawing context their shifted position is reset to the
                            // recorded one, which the skip relies on.
                            if (RootFloatingDrawingsContainer != null && RootFloatingDrawingsContainer.HasAnyFloatingDrawing && RootFloatingDrawingsContainer.FloatingDrawings.Contains(fd))
                            {
                                if (!drawingContext.IsNull)
                                {
                                    fd.BoundsTopLeft = fd.PreviousPosition.Value;
                                    fd.PreviousPosition = null;
                                }
                                return false;
                            }
                            return true;
                        });
                });
            }
            
            // Second pass: the content itself, clipped by clipPadding when it is given.
            if (content != null)
            {
                this.Render(drawingContext, contentSize, availableArea, clipPadding, fitFrame, scaleFactor, angle, location, (double xShift, double yShift) =>
                {
                    Renderer.RenderByInfos(drawingContext, content, xShift, yShift,
                        this.documentRenderer, this.fieldInfos, floatingDrawingsContainer, RootFloatingDrawingsContainer);
                });
            }
            
            // Third pass: drawings in front of text, then the box positions are restored.
            if (floatingDrawingsContainer != null && floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                this.Render(drawingContext, contentSize, availableArea, clipPadding, fitFrame, scaleFactor, angle, location, (double xShift, double yShift) =>
                {
                    // With a root container, in-front-of-text drawings are handed to it and
                    // flagged for removal after rendering, so the root draws them instead of this
                    // container.
                    if(RootFloatingDrawingsContainer != null)
                    {
                        // render drawings in front of text in root collection
                        foreach (FormattedDrawingObject drawing in floatingDrawingsContainer.FloatingDrawings)
                        {
                            if(drawing.IsInFrontOfTextAndDoesntAffectLayout)
                            {
                                drawing.RemoveFromContainerAfterRendering = true;
                                RootFloatingDrawingsContainer.FloatingDrawings.Add(drawing);
                            }
                        }
                    }
                    // The filter skips drawings handed to the root; without a root, every drawing
                    // of this kind is drawn here.
                    floatingDrawingsContainer.RenderFloatingDrawings(drawingContext, this.documentRenderer, this.fieldInfos, renderInFrontOfTextAndLayoutDrawings: true,
                        (FormattedDrawingObject fd) =>
                        {
                            // drawings in front of text were rendered in RootFloatingDrawingsContainer
                            return !fd.IsInFrontOfTextAndDoesntAffectLayout || RootFloatingDrawingsContainer==null;
                        });
                    // Restores the box locations saved in the first pass so the container's
                    // geometry is unchanged after Render.
                    floatingDrawingsContainer.Box = new Rect(previousBoxPosition, floatingDrawingsContainer.Box.Size);
                    floatingDrawingsContainer.ContentBox = new Rect(previousContentBoxPosition, floatingDrawingsContainer.ContentBox.Size);
                });
            }
        }
        /// <summary>
        /// Drawing state is pushed only when clipping, rotation or scaling changes it, and popped
        /// again at the end. Under a rotation or scale, the location goes into the transform and
        /// renderAction gets (0,0); otherwise the location is passed directly as the shift.
        /// </summary>
        void Render(DrawingContext drawingContext, Size contentSize, Rect availableArea, Thickness? clipPadding, 
            bool fitFrame, double scaleFactor, double angle, Point location, Action<double, double> renderAction)
        {
            bool pushed = (clipPadding != null || angle!=0 || scaleFactor < 1);
            if (pushed)
                drawingContext.Push();
            if (clipPadding != null)
            {
                drawingContext.IntersectClip(Rect.Inflate(availableArea, clipPadding.Value));
            }
            if (angle != 0 || scaleFactor < 1)
            {
                if (location.X != 0 || location.Y != 0)
                {
                    drawingContext.PrependTransform(Matrix.CreateTranslation(location.X, location.Y));
                }
                if (angle != 0)
                {
                    drawingContext.PrependTransform(Matrix.CreateRotation(angle, 0, 0));
                }
                if (scaleFactor < 1)
                {
                    if (fitFrame)
                    {
                        // With fitFrame, shrunk content is moved sideways by half the unused
                        // width. Example: area width 100 and scaled content width 80 give a shift
                        // of 10.
                        drawingContext.PrependTransform(Matrix.CreateTranslation((availableArea.Width - contentSize.Width) / 2, 0));
                    }
                    drawingContext.PrependTransform(Matrix.CreateScaling(scaleFactor, scaleFactor));
                }
                renderAction(0, 0);
            }
            else
            {
                renderAction(location.X, location.Y);
            }
            if (pushed)
                drawingContext.Pop();
        }
        /// <summary>
        /// The factor is the smaller of the two fit ratios, capped at 1. Rotation swaps which
        /// content side is compared with which available side. Example: available 100x50, content
        /// 200x50, unrotated: ratios 0.5 and 1 give 0.5 and a size of 100x25.
        /// </summary>
        private static Size CalculateFittingContentSize(Size contentSize, Size availableSize, bool rotated, out double scaleFactor)
        {
            double scaleWidth = availableSize.Width / (rotated ? contentSize.Height : contentSize.Width),
                scaleHeight = availableSize.Height / (rotated ? contentSize.Width : contentSize.Height);

            if (scaleWidth >= 1 && scaleHeight >= 1)
                scaleFactor = 1;
            else if (scaleWidth < scaleHeight)
                scaleFactor = scaleWidth;
            else if (scaleHeight < scaleWidth)
                scaleFactor = scaleHeight;
            else
                scaleFactor = scaleWidth;

            return new Size(
                 contentSize.Width * scaleFactor,
                 contentSize.Height * scaleFactor);
        }
        /// <summary>
        /// Offset is the free height times 0 (Top), 0.5 (Center) or 1 (Bottom); rotated content
        /// measures free space along the width. Example: height 100, content 40, Center gives 30.
        /// Content that fills or overflows gets 0, and other alignments throw.
        /// </summary>
        private static double CalculateVerticalOffset(double contentHeight, Size availableSize,
            VerticalAlignment verticalAlignment, bool rotated)
        {
            if (verticalAlignment == VerticalAlignment.Top)
                return 0;

            double availableHeight = (rotated ? availableSize.Width : availableSize.Height) - contentHeight;
            if (availableHeight <= 0)
                return 0;

            if (verticalAlignment == VerticalAlignment.Bottom)
                return availableHeight;
            if (verticalAlignment == VerticalAlignment.Center)
                return availableHeight / 2;

            throw new NotSupportedException("Not supported vertical alignment.");
        }
        /// <summary>
        /// Picks the rotation origin and angle. TopToBottom rotates 90 from the right edge, moved
        /// left by the offset. BottomToTop rotates 270 from the bottom-left corner, moved right by
        /// the offset. Any other direction throws.
        /// </summary>
        private static Point CalculateLocationRotation(Rect availableArea, double verticalOffset, TextDirection textDirection, out double angle)
        {
            switch (textDirection)
            {
                case TextDirection.LeftToRight:
                    angle = 0;
                    return new Point(availableArea.X, availableArea.Y + verticalOffset);
                case TextDirection.TopToBottom:
                    angle = 90;
                    return new Point(availableArea.X + availableArea.Width - verticalOffset, availableArea.Y);
                case TextDirection.BottomToTop:
                    angle = 270;
                    return new Point(availableArea.X + verticalOffset, availableArea.Y + availableArea.Height);

                default:
                    throw new NotSupportedException("Not supported text direction.");
            }
        }
        private readonly FieldInfos fieldInfos;
        private readonly DocumentRenderer documentRenderer;
        /// <summary>
        /// Set from outside; more than one column switches Format to column layout, and
        /// parentHeight bounds that layout.
        /// </summary>
        internal TextColumn[] textColumns;
        internal double? parentHeight;
        const bool supportNegativeVerticalOffset = false;

        /// <summary>
        /// Helper class for rendering doc objects.
        /// </summary>
        private sealed class AreaProvider : IAreaProvider
        {
            /// <summary>
            /// Becomes null after the first GetNextArea, so the provider offers exactly one area.
            /// </summary>
            private Area area;
            public RenderInfo[] RenderInfos { get; private set; }
            public AreaProvider(Area area, FieldInfos fieldInfos, IFloatingDrawingsContainer floatingDrawingsContainer)
            {
                this.area = area;
                this.AreaFieldInfos = fieldInfos;
                FloatingDrawingsContainer = floatingDrawingsContainer;
            }
            public FieldInfos AreaFieldInfos { get; }
            public IFloatingDrawingsContainer FloatingDrawingsContainer { get; }

            #region IAreaProvider Members
            /// <summary>
            /// Hands out the stored area and clears it; a second call returns null, which ends
            /// formatting.
            /// </summary>
            public Area GetNextArea()
            {
                Area t = this.area;
                this.area = null;
                return t;
            }
            /// <summary>
            /// Peeks without consuming, so it returns null once GetNextArea has been called.
            /// </summary>
            public Area ProbeNextArea()
            {
                return area;
            }
            /// <summary>
            /// Copies the formatter's list into a typed array that Format and FormatMinMaxWidth
            /// then read.
            /// </summary>
            public void StoreRenderInfos(ArrayList renderInfos)
            {
                this.RenderInfos = (RenderInfo[])(renderInfos.ToArray(typeof(RenderInfo)));
            }
            /// <summary>
            /// Area breaks come only from the layout's page/column break setting.
            /// </summary>
            public BlockBreakType IsAreaBreakBefore(LayoutInfo layoutInfo)
            {
                return layoutInfo.PageColumnBreak;
            }
            #endregion
        }
    }
}
