/*
 * Maps the library's drawing calls onto a WPF DrawingContext, converting colors, pens and images
 * through the shared WpfDrawingRendererContext caches. Every transform or clip pushed on the WPF
 * surface is counted in the current State. Push saves that state and starts a fresh count. Pop
 * removes exactly the surface entries pushed since the matching Push, and Close removes the
 * current state's entries and closes the surface. Text is drawn through FormattedText positioned
 * from the font's cell metrics. Hyperlinks, bookmarks, signatures, comments and offscreen images
 * are no-ops or return null or false, and glyph runs throw.
 */
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Legacy;
using RalsaLin.Office.Drawing.Text.Formatting;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Office.Drawing
{
    internal sealed class WpfDrawingContext : DrawingContext
    {
        /// <summary>
        /// Set to null by Close, which turns a second Close into a no-op.
        /// </summary>
        private System.Windows.Media.DrawingContext targetSurface;
        private readonly WpfDrawingRendererContext rendererContext;
        /// <summary>
        /// Counts the surface pushes made since the last Push call.
        /// </summary>
        private State state;
        /// <summary>
        /// Holds the states saved by Push, restored in last-in, first-out order by Pop.
        /// </summary>
        private readonly Stack<State> stateStack = new Stack<State>();

        public WpfDrawingContext(System.Windows.Media.DrawingContext targetSurface, WpfDrawingRendererContext rendererContext)
        {
            this.targetSurface = targetSurface;
            this.rendererContext = rendererContext;
            state = new State();
            // Every later coordinate is scaled by 4/3, so a line to (75, 75) lands at (100, 100).
            // The push is counted in the initial state, so Close removes it again.
            targetSurface.PushTransform(Matrix.CreateScaling(4.0 / 3.0, 4.0 / 3.0));
            state.OnTargetSurfacePush();
        }

        public override int PageNumber
        {
            get
            {
                return rendererContext.PageNumber;
            }
        }

        public override int LineNumber
        {
            get
            {
                return rendererContext.LineNumber;
            }
            set
            {
                rendererContext.LineNumber = value;
            }
        }

        public override void Close()
        {
            if (targetSurface != null)
            {
                // Removes the current state's surface pushes, including the initial scale when no
                // Push is outstanding, before closing the WPF context.
                state.OnPop(targetSurface);
                targetSurface.Close();
                targetSurface = null;
            }
        }

        public override void Clear(Color color)
        {
            // Fills a fixed 10000 by 10000 area from the origin in the current transformed space,
            // so the active clip still limits it.
            targetSurface.DrawRectangle(rendererContext.GetBrush(color), null, new Rect(0.0, 0.0, 10000.0, 10000.0));
        }

        public override void DrawLine(Pen pen, Point point0, Point point1)
        {
            targetSurface.DrawLine(rendererContext.GetPen(pen), point0, point1);
        }

        public override void DrawRectangle(Color color, Pen pen, Rect rectangle)
        {
            targetSurface.DrawRectangle(rendererContext.GetBrush(color), rendererContext.GetPen(pen), rectangle);
        }

        public override void DrawRoundedRectangle(Color color, Pen pen, Rect rectangle, Size radius)
        {
            targetSurface.DrawRoundedRectangle(rendererContext.GetBrush(color), rendererContext.GetPen(pen), rectangle, radius.Width, radius.Height);
        }

        public override void DrawEllipse(Color color, Pen pen, Point center, Size radius)
        {
            targetSurface.DrawEllipse(rendererContext.GetBrush(color), rendererContext.GetPen(pen), center, radius.Width, radius.Height);
        }

        public override void DrawPolyline(Pen pen, Point[] points)
        {
            // A null brush leaves the polyline unfilled, so only the pen strokes it.
            targetSurface.DrawGeometry(null, rendererContext.GetPen(pen), new Path().Open().AddPolyline(points, points.Length).Close());
        }

        public override void DrawPolygon(Color color, Pen pen, Point[] points, FillRule fillRule)
        {
            // The polygon is built as a closed figure, using the requested fill rule.
            targetSurface.DrawGeometry(rendererContext.GetBrush(color), rendererContext.GetPen(pen), new Path().Open().SetFillRule(fillRule).AddPolygon(points, points.Length, true /* startFigure */, true /* stroke */).Close());
        }

        public override void DrawPie(Color color, Pen pen, Rect rect, double startAngle, double sweepAngle)
        {
            targetSurface.DrawGeometry(rendererContext.GetBrush(color), rendererContext.GetPen(pen), new Path().Open().AddPie(rect, startAngle, sweepAngle, true /* startFigure */, true /* stroke */).Close());
        }

        public override void DrawPath(Color color, Pen pen, Path path)
        {
            targetSurface.DrawGeometry(rendererContext.GetBrush(color), rendererContext.GetPen(pen), path);
        }

        public override void DrawString(string text, Win32Font font, Color color, Rect rectangle, StringFormat format)
        {
            // Empty text or a non-positive font size draws nothing.
            if (text.Length == 0) return;
            if (font.Size <= 0) return;

            var x = rectangle.X;
            var y = rectangle.Y;
            // Ratio that converts the font's cell units into its line spacing units. For example,
            // LineSpacing 24 over CellLineSpacing 2048 gives about 0.0117, so a cell ascent of
            // 1854 becomes about 21.7.
            var cellSpace = font.LineSpacing / font.CellLineSpacing;
            var underline = (font.Style & Win32FontStyle.Underline) != 0;
            var strikethrough = (font.Style & Win32FontStyle.Strikeout) != 0;
            var doubleStrikethrough = (font.Style & Win32FontStyle.DoubleStrikeout) != 0;
            var formattedText = new FormattedText(text, CultureInfoProvider.EnglishUnitedStates, FlowDirection.LeftToRight, font.Typeface.ToWpf(), font.Size, rendererContext.GetBrush(color));
            // WPF aligns text around the origin point, so x moves to the rectangle's middle or
            // right edge together with the matching TextAlignment. Near alignment keeps the left
            // edge.
            switch (format.Alignment)
            {
                case StringAlignment.Center:
                    x += rectangle.Width / 2.0;
                    formattedText.TextAlignment = TextAlignment.Center;
                    break;
                case StringAlignment.Far:
                    x += rectangle.Width;
                    formattedText.TextAlignment = TextAlignment.Right;
                    break;
                default:
                    break;
            }

            // DrawText puts the top of the text at y, so subtracting formattedText.Baseline places
            // the baseline at y. Center puts the baseline one third of the ascent below the
            // middle: a height of 30 and an ascent of 12 put it at Y + 19. Far puts the baseline
            // one descent above the bottom. BaseLine treats the rectangle's Y as the baseline.
            // Near leaves the top of the text at Y.
            switch (format.LineAlignment)
            {
                case LineAlignment.Center:
                {
                    var ascent = cellSpace * font.CellAscent;
                    y += (-formattedText.Baseline + (ascent * 1.0 / 3.0)) + rectangle.Height / 2.0;
                    break;
                }
                case LineAlignment.Far:
                {
                    var descent = cellSpace * font.CellDescent;
                    y += (-formattedText.Baseline - descent) + rectangle.Height;
                    break;
                }
                case LineAlignment.BaseLine:
                    y -= formattedText.Baseline;
                    break;
            }

            if (underline || strikethrough || doubleStrikethrough)
            {
                var textDecorations = new TextDecorationCollection();
                if (underline)
                {
                    textDecorations.Add(new TextDecoration { Location = TextDecorationLocation.Underline });
                }
                // A single strikeout takes precedence, so when both strikeout flags are set only
                // the single line is drawn.
                if (strikethrough)
                {
                    textDecorations.Add(new TextDecoration { Location = TextDecorationLocation.Strikethrough });
                }
                else
                {
                    if (doubleStrikethrough)
                    {
                        // Two strike lines are drawn, offset by plus and minus the strikethrough
                        // thickness times the size, in pixels. A thickness of 0.05 at size 20
                        // gives offsets of plus and minus 1.
                        var ds = font.Typeface.StrikethroughThickness * font.Size;
                        textDecorations.Add(new TextDecoration { Location = TextDecorationLocation.Strikethrough, PenOffset = ds, PenOffsetUnit = TextDecorationUnit.Pixel });
                        textDecorations.Add(new TextDecoration { Location = TextDecorationLocation.Strikethrough, PenOffset = -ds, PenOffsetUnit = TextDecorationUnit.Pixel });
                    }
                }
                formattedText.SetTextDecorations(textDecorations);
            }

            targetSurface.DrawText(formattedText, new Point(x, y));
        }

        public override void DrawGlyphRun(RalsaLin.Office.Drawing.Text.Formatting.GlyphRun glyphRun, Point origin)
        {
            // Glyph runs are not supported here; every call throws.
            throw new TODOException("PdfSharpReplacement: implement this.");
        }

        public override void DrawImage(IImageSource imageSource, Rect rectangle)
        {
            var imageSource2 = rendererContext.GetImageSource(imageSource);
            // Images the renderer context cannot resolve are skipped without error.
            if (imageSource2 != null)
            {
                targetSurface.DrawImage(imageSource2, rectangle);
            }
        }

        /// <summary>
        /// Pushes nothing on the surface; it only saves the count, so later transforms and clips
        /// belong to the new level.
        /// </summary>
        public override void Push()
        {
            stateStack.Push(state);
            state = new State();
        }

        public override void Pop()
        {
            // Undoes this level's transforms and clips before restoring the saved state. Without a
            // matching Push, Stack.Pop throws InvalidOperationException.
            state.OnPop(targetSurface);
            state = stateStack.Pop();
        }

        public override void PrependTransform(Matrix value)
        {
            // The WPF surface composes this with the transforms already pushed. The push is
            // counted so Pop or Close can undo it.
            targetSurface.PushTransform(value);
            state.OnTargetSurfacePush();
        }

        public override void IntersectClip(Rect rectangle)
        {
            targetSurface.PushClip(new RectangleGeometry(rectangle));
            state.OnTargetSurfacePush();
        }

        public override void IntersectClip(Path path)
        {
            targetSurface.PushClip(path);
            state.OnTargetSurfacePush();
        }

        /// <summary>
        /// Hyperlinks, bookmarks, signatures, comments and offscreen image contexts have no WPF
        /// counterpart here, so these members do nothing or return null or false.
        /// </summary>
        public override void BeginHyperlink(string path, bool isFile, int pageNumber, string screenTip)
        {
        }

        public override void EndHyperlink(Rect rectangle)
        {
        }

        public override bool IsSignatureAnnotation(object drawingSource)
        {
            return false;
        }

        public override DrawingContext CreateSignatureDrawingContext(Rect rectangle)
        {
            return null;
        }

        public override object SignatureDetached
        {
            get
            {
                return null;
            }
        }

        public override bool CreateBookmarksUsingHeadings
        {
            get
            {
                return false;
            }
        }

        public override bool CreateBookmarksUsingBookmarks
        {
            get
            {
                return false;
            }
        }

        public override void AddBookmark(int level, string title)
        {
        }

        public override IImageSource GetImageSource(Size size)
        {
            return null;
        }

        public override DrawingContext GetImageSourceDrawingContext(IImageSource imageSource)
        {
            return null;
        }

        public override void WriteComment(string comment)
        {
        }

        /// <summary>
        /// Undoes its counted pushes last in, first out, and ends at zero, so calling OnPop again
        /// pops nothing.
        /// </summary>
        private sealed class State
        {
            private int pushCount;

            public void OnTargetSurfacePush()
            {
                pushCount++;
            }

            public void OnPop(System.Windows.Media.DrawingContext targetSurface)
            {
                while (pushCount > 0)
                {
                    targetSurface.Pop();
                    pushCount--;
                }
            }
        }
    }
}
