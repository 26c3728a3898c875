/*
 * Extension methods over a container of floating drawings. They answer three kinds of question.
 * For layout fitting, a rectangle is passed through each drawing in turn, and each drawing may
 * narrow it or reject it. For rendering, drawings from one or two containers are gathered,
 * filtered to one layer and an optional predicate, sorted and drawn. For measurement, they report
 * the widest or lowest render bounds. The fitting methods depend on the order of FloatingDrawings,
 * because each drawing sees the rectangle as the previous drawing left it.
 */
using System;
using System.Collections.Generic;
using External.Rendering.DocumentObjectModel.Shapes;
using Drawing = RalsaLin.Drawing;

namespace External.Rendering.Shapes
{
    internal static class FloatingDrawingsContainerExtensions
    {
        /// <summary>
        /// Narrows sourceRect through each drawing's GetMaxRect. Because the rect is passed by ref
        /// and reassigned, the caller's variable ends up holding the same value that is returned.
        /// With no drawings, the rect comes back unchanged.
        /// </summary>
        internal static Drawing.Rect GetMaxRectCore(this IFloatingDrawingsContainer floatingDrawingsContainer, ref Drawing.Rect sourceRect, double actualSourceWidth)
        {
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject floatingDrawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    // Each drawing receives the rectangle already narrowed by the drawings before
                    // it, so the final result is the combined restriction of all of them.
                    sourceRect = floatingDrawing.GetMaxRect(ref sourceRect, actualSourceWidth, floatingDrawingsContainer);
                }
            }
            return sourceRect;
        }

        /// <summary>
        /// Stops at the first drawing that rejects contentRect and returns false with that
        /// drawing's newX and newLine hints. It returns true only when every drawing accepts the
        /// rect, or when there are none.
        /// </summary>
        internal static bool DoesFitCore(this IFloatingDrawingsContainer floatingDrawingsContainer, ref Drawing.Rect contentRect, out double? newX, out bool newLine)
        {
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject floatingDrawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    // contentRect.Width is evaluated before the call, so each drawing gets the
                    // width as the previous drawing left it, while it may still change the rect
                    // through ref.
                    if (!floatingDrawing.DoesFit(ref contentRect, contentRect.Width, floatingDrawingsContainer, out newX, out newLine))
                        return false;
                }
            }

            // The out parameters must be assigned on every path, so the success path reports no
            // suggested x and no line break.
            newX = null;
            newLine = false;
            return true;
        }

        /// <summary>
        /// Same loop as DoesFitCore, but it asks each drawing through DoesFitInRtl, for
        /// right-to-left content.
        /// </summary>
        internal static bool DoesFitInRtlCore(this IFloatingDrawingsContainer floatingDrawingsContainer, ref Drawing.Rect contentRect, out double? newX, out bool newLine)
        {
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (var floatingDrawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    if (!floatingDrawing.DoesFitInRtl(ref contentRect, contentRect.Width, floatingDrawingsContainer, out newX, out newLine))
                        return false;
                }
            }

            newX = null;
            newLine = false;
            return true;
        }

        public static void RenderFloatingDrawings(this IFloatingDrawingsContainer floatingDrawingsContainer, Drawing.DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos, bool renderInFrontOfTextAndLayoutDrawings, Predicate<FormattedDrawingObject> predicate = null, IFloatingDrawingsContainer otherFloatingDrawingsContainer = null)
        {
            // Returns at once when neither container exists or has drawings, which avoids
            // allocating the list.
            if ((floatingDrawingsContainer == null || !floatingDrawingsContainer.HasAnyFloatingDrawing) &&
                (otherFloatingDrawingsContainer == null || !otherFloatingDrawingsContainer.HasAnyFloatingDrawing))
                return;

            // One list merges drawings from both containers, so the sort below orders them
            // together rather than container by container.
            List<FormattedDrawingObject> drawings = new List<FormattedDrawingObject>();
            if (floatingDrawingsContainer != null)
            {
                foreach (FormattedDrawingObject floatingDrawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    // A drawing is taken only when its IsInFrontOfText matches the flag, so one
                    // call draws either the front layer or the back layer, never both.
                    if (renderInFrontOfTextAndLayoutDrawings == floatingDrawing.IsInFrontOfText &&
                        (predicate == null || predicate(floatingDrawing)))
                        drawings.Add(floatingDrawing);
                }
            }

            if (otherFloatingDrawingsContainer != null)
            {
                foreach (FormattedDrawingObject floatingDrawing in otherFloatingDrawingsContainer.FloatingDrawings)
                {
                    if (renderInFrontOfTextAndLayoutDrawings == floatingDrawing.IsInFrontOfText &&
                        (predicate == null || predicate(floatingDrawing)))
                        drawings.Add(floatingDrawing);
                }
            }

            // Sorts with FormattedDrawingObject's default comparison, which fixes the draw order
            // across both containers.
            drawings.Sort();

            foreach (FormattedDrawingObject floatingDrawing in drawings)
            {
                floatingDrawing.Render(drawingContext, documentRenderer, fieldInfos);
                // Removal happens during iteration of the separate list, not of the container, so
                // the loop stays valid. It removes only from floatingDrawingsContainer, never from
                // otherFloatingDrawingsContainer.
                if (floatingDrawing.RemoveFromContainerAfterRendering)
                    floatingDrawingsContainer?.FloatingDrawings.Remove(floatingDrawing);
            }
        }

        /// <summary>
        /// Returns the largest RenderBounds.Width among drawings that affect layout. It returns 0
        /// when there are none, or when none affect layout.
        /// </summary>
        public static double MaxRenderBoundsWidth(this IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            double width = 0.0;
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject floatingDrawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    if (floatingDrawing.AffectsLayout)
                    {
                        double drawingRenderWidth = floatingDrawing.RenderBounds.Width;
                        if (drawingRenderWidth > width)
                            width = drawingRenderWidth;
                    }
                }
            }
            return width;
        }

        public static double MaxRenderBoundsBottom(this IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            double height = 0.0;
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject floatingDrawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    if (floatingDrawing.AffectsLayout)
                    {
                        // For drawings anchored at the top, or with no anchor, the absolute bottom
                        // edge counts; for other anchors only the height counts. Example: bounds
                        // with top 20 and height 50 give 70 when anchored at the top, and 50
                        // otherwise.
                        double drawingRenderHeight = floatingDrawing.TopShapePosition switch
                        {
                            ShapePosition.Undefined or ShapePosition.Top => floatingDrawing.RenderBounds.Bottom,
                            _ => floatingDrawing.RenderBounds.Height
                        };
                        if (drawingRenderHeight > height)
                            height = drawingRenderHeight;
                    }
                }
            }
            return height;
        }

        /// <summary>
        /// Unlike the overload above, this one ignores AffectsLayout and counts only drawings whose
        /// top lies in [0, availableHeight). Each bottom is clamped to availableHeight. Example:
        /// with availableHeight 100, a drawing with top 80 and bottom 130 counts as 100, while tops
        /// of 120 or -5 are skipped.
        /// </summary>
        public static double MaxRenderBoundsBottom(this IFloatingDrawingsContainer floatingDrawingsContainer, double availableHeight)
        {
            double height = 0.0;
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject floatingDrawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    Drawing.Rect renderBounds = floatingDrawing.RenderBounds;
                    double rectTop = renderBounds.Top;
                    double drawingRenderHeight = renderBounds.Bottom;
                    if (rectTop >= 0 && rectTop < availableHeight)
                    {
                        if (drawingRenderHeight > availableHeight)
                            drawingRenderHeight = availableHeight;
                        if (drawingRenderHeight > height)
                            height = drawingRenderHeight;
                    }
                }
            }
            return height;
        }
    }
}
