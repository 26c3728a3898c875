/*
 * Extension methods that let any container of floating drawings take part in layout and painting.
 * The layout helpers pass a rectangle through every drawing in turn, so each one can narrow it or
 * reject it. RenderFloatingDrawings gathers the drawings of one layer (in front of or behind text)
 * from up to two containers, sorts them and renders them. The Max* helpers measure how far the
 * drawings reach, so callers can size their content. Each helper returns a neutral value (0, the
 * unchanged rectangle, or true) when the container reports no floating drawing.
 */
using ddl = RalsaLin.Office.Drawing.Internal;
using External.Rendering.Buffers;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.Styles;
using External.Rendering.Styles;
using External.Logging;
using External.Rendering;
using RalsaLin.Office;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using System;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using External.BarCodes.OneDimensional;
using System.Drawing;
using DocImage = External.Rendering.DocumentObjectModel.Shapes.Image;
using External.Rendering.ADCache;

namespace External.Rendering.Shapes
{
    internal static class FloatingDrawingsContainerExtensions
    {
        /// <summary>
        /// Each drawing receives the rectangle produced by the previous one, because sourceRect is
        /// passed by ref and reassigned. The result is therefore the area left after every floating
        /// drawing has narrowed it, in container order.
        /// </summary>
        internal static Rect GetMaxRectCore(this IFloatingDrawingsContainer floatingDrawingsContainer, ref Rect sourceRect, double actualSourceWidth)
        {
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject fdo in floatingDrawingsContainer.FloatingDrawings)
                {
                    sourceRect = fdo.GetMaxRect(ref sourceRect, actualSourceWidth, floatingDrawingsContainer);
                }
            }

            return sourceRect;
        }

        /// <summary>
        /// The first drawing that rejects the rectangle ends the loop, and its newX and newLine are
        /// handed back through the out parameters. When every drawing accepts, the outputs are
        /// reset to null and false. contentRect.Width is read at each call, so a drawing that
        /// changes the rectangle affects the width seen by later drawings.
        /// </summary>
        internal static bool DoesFitCore(this IFloatingDrawingsContainer floatingDrawingsContainer, ref Rect contentRect, out double? newX, out bool newLine)
        {
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject fdo in floatingDrawingsContainer.FloatingDrawings)
                {
                    if (!fdo.DoesFit(ref contentRect, contentRect.Width, floatingDrawingsContainer, out newX, out newLine))
                    {
                        return false;
                    }
                }
            }
            newX = default;
            newLine = default;
            return true;
        }

        /// <summary>
        /// Same pass as DoesFitCore, but each drawing is tested with its right-to-left fit check.
        /// </summary>
        internal static bool DoesFitInRtlCore(this IFloatingDrawingsContainer floatingDrawingsContainer, ref Rect contentRect, out double? newX, out bool newLine)
        {
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject fdo in floatingDrawingsContainer.FloatingDrawings)
                {
                    if (!fdo.DoesFitInRtl(ref contentRect, contentRect.Width, floatingDrawingsContainer, out newX, out newLine))
                    {
                        return false;
                    }
                }
            }
            newX = default;
            newLine = default;
            return true;
        }

        public static void RenderFloatingDrawings(this IFloatingDrawingsContainer floatingDrawingsContainer, DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos, bool renderDrawingsInFrontOfText, Predicate<FormattedDrawingObject> predicate = null, IFloatingDrawingsContainer otherFloatingDrawingsContainer = null)
        {
            // Returns at once only when neither container is present with drawings; either one
            // alone is enough to continue.
            if ((floatingDrawingsContainer == null || !floatingDrawingsContainer.HasAnyFloatingDrawing) && (otherFloatingDrawingsContainer == null || !otherFloatingDrawingsContainer.HasAnyFloatingDrawing))
            {
                return;
            }

            // A drawing is collected only if its layer matches renderDrawingsInFrontOfText and the
            // optional predicate accepts it, so a null predicate admits every drawing of that
            // layer.
            List<FormattedDrawingObject> list = new List<FormattedDrawingObject>();
            if (floatingDrawingsContainer != null)
            {
                foreach (FormattedDrawingObject drawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    if (renderDrawingsInFrontOfText == drawing.IsInFrontOfText)
                    {
                        if (predicate == null || predicate(drawing))
                        {
                            list.Add(drawing);
                        }
                    }
                }
            }

            if (otherFloatingDrawingsContainer != null)
            {
                foreach (FormattedDrawingObject drawing in otherFloatingDrawingsContainer.FloatingDrawings)
                {
                    if (renderDrawingsInFrontOfText == drawing.IsInFrontOfText)
                    {
                        if (predicate == null || predicate(drawing))
                        {
                            list.Add(drawing);
                        }
                    }
                }
            }

            // Drawings from both containers are merged into one list before sorting, so they are
            // painted in their own comparison order rather than grouped by container.
            list.Sort();

            foreach (FormattedDrawingObject drawing in list)
            {
                drawing.Render(drawingContext, documentRenderer, fieldInfos);
                // Removal goes through the container while the loop walks the separate list, so
                // the collection being enumerated is never modified. Because of the
                // null-conditional call, drawings that came from otherFloatingDrawingsContainer
                // are not removed by this line.
                if (drawing.RemoveFromContainerAfterRendering)
                {
                    floatingDrawingsContainer?.FloatingDrawings.Remove(drawing);
                }
            }
        }

        /// <summary>
        /// Returns the width of the widest drawing that affects layout, or 0 when there is none.
        /// </summary>
        public static double MaxRenderBoundsWidth(this IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            double width = 0;
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject drawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    if (drawing.AffectsLayout)
                    {
                        var drawingWidth = drawing.RenderBounds.Width;
                        if (drawingWidth > width)
                        {
                            width = drawingWidth;
                        }
                    }
                }
            }
            return width;
        }

        public static double MaxRenderBoundsBottom(this IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            double height = 0;
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject drawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    if (drawing.AffectsLayout)
                    {
                        // An undefined or Top position measures from the container top, so the
                        // drawing's bottom edge counts; other positions count only the height. For
                        // example, bounds with top 10 and height 30 give 40 for Top but 30
                        // otherwise.
                        var drawingHeight = drawing.TopShapePosition switch
                        {
                            ShapePosition.Undefined or ShapePosition.Top => drawing.RenderBounds.Bottom,
                            _ => drawing.RenderBounds.Height
                        };
                        if (drawingHeight > height)
                        {
                            height = drawingHeight;
                        }
                    }
                }
            }
            return height;
        }

        /// <summary>
        /// This overload checks neither AffectsLayout nor position. It considers only drawings
        /// whose top lies in the range 0 up to but not including availableHeight, and clips their
        /// bottom to that height.
        /// </summary>
        public static double MaxRenderBoundsBottom(this IFloatingDrawingsContainer floatingDrawingsContainer, double availableHeight)
        {
            double height = 0;
            if (floatingDrawingsContainer.HasAnyFloatingDrawing)
            {
                foreach (FormattedDrawingObject drawing in floatingDrawingsContainer.FloatingDrawings)
                {
                    var bounds = drawing.RenderBounds;
                    var top = bounds.Top;
                    var boundsBottom = bounds.Bottom;

                    // With availableHeight 100, a drawing spanning 80 to 150 contributes 100.
                    // Drawings starting at -5 or at 120 are ignored.
                    if (top >= 0 && top < availableHeight)
                    {
                        if (boundsBottom > availableHeight)
                        {
                            boundsBottom = availableHeight;
                        }

                        if (boundsBottom > height)
                        {
                            height = boundsBottom;
                        }
                    }
                }
            }
            return height;
        }
    }
}
