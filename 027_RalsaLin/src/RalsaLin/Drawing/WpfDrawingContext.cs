/*
 * Draws a document's shapes, text and images onto a WPF DrawingContext, with a
 * WpfDrawingRendererContext turning colours, pens and images into cached WPF objects. Every push
 * made on the WPF surface is counted in the current State. Push saves that State on a stack and
 * starts a new count, and Pop undoes exactly the pushes counted since then. The constructor's
 * initial scale transform is counted in the first State, so Close removes it as well before
 * closing the surface. Hyperlinks, bookmarks, signatures, comments and image drawing contexts do
 * nothing or return null or false.
 */
using RalsaLin.Drawing.Imaging;
using RalsaLin.Drawing.Legacy;
using RalsaLin.Drawing.Text.Formatting;
using System.Collections.Generic;
using StringFormat = RalsaLin.Drawing.Legacy.StringFormat;
using RalsaLin.Drawing.Text;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Wrapper for WPF DrawingContext.
    /// </summary>
    internal sealed class WpfDrawingContext : DrawingContext
    {
        /// <summary>
        /// Set to null by Close. Close checks it first, so a second Close does nothing.
        /// </summary>
        System.Windows.Media.DrawingContext targetSurface;
        readonly WpfDrawingRendererContext rendererContext;
        /// <summary>
        /// Counts surface pushes made since the last Push. It is replaced on Push and restored on
        /// Pop.
        /// </summary>
        State state;
        readonly Stack<State> stateStack = new Stack<State>();

        public WpfDrawingContext(System.Windows.Media.DrawingContext targetSurface, WpfDrawingRendererContext rendererContext)
        {
            this.targetSurface = targetSurface;
            this.rendererContext = rendererContext;
            this.state = new State();
            // Both axes are scaled by the same factor, and all later coordinates are drawn through
            // this transform.
            System.Windows.Media.Transform transform = (System.Windows.Media.Transform)Matrix.CreateScaling(1.3333333333333333, 1.3333333333333333);
            targetSurface.PushTransform(transform);
            // Counting this push lets Close undo it together with any unbalanced pushes in the
            // current state.
            this.state.OnTargetSurfacePush();
        }



        public override int PageNumber
        {
            get { return rendererContext.PageNumber; }
        }

        public override int LineNumber
        {
            get { return rendererContext.LineNumber; }
            set { rendererContext.LineNumber = value; }
        }

        /// <summary>
        /// Tracks how many transforms and clips were pushed on the WPF surface for one level of
        /// Push and Pop, so that the matching Pop can remove exactly those.
        /// </summary>
        sealed class State
        {
            int pushCount;

            public void OnTargetSurfacePush()
            {
                pushCount++;
            }

            public void OnPop(System.Windows.Media.DrawingContext targetSurface)
            {
                // Pops once per recorded push and resets the count to zero. For example, a clip
                // plus a transform gives two surface pops.
                while (pushCount > 0)
                {
                    targetSurface.Pop();
                    pushCount--;
                }
            }
        }

        public override void Close()
        {
            if (targetSurface != null)
            {
                // Restore the stack in the case of an unbalanced push/stack operations.
                state.OnPop(targetSurface);
                
                targetSurface.Close();
                targetSurface = null;
            }
        }

        public override void Clear(Color color)
        {
            // Does not erase earlier drawing. It paints a 10000 by 10000 rectangle from the
            // current origin, in the current transform and clip. An empty colour gives a null
            // brush, so nothing is painted.
            targetSurface.DrawRectangle(rendererContext.GetBrush(color), null, new System.Windows.Rect(0, 0, 10000d, 10000d));
        }

        public override void DrawLine(Pen pen, Point point0, Point point1)
        {
            // An empty pen maps to a null WPF pen, and WPF then draws no line.
            targetSurface.DrawLine(rendererContext.GetPen(pen), point0, point1);
        }

        public override void DrawRectangle(Color color, Pen pen, Rect rectangle)
        {
            targetSurface.DrawRectangle(rendererContext.GetBrush(color), rendererContext.GetPen(pen), rectangle);
        }

        /// <param name="radius"> radiusX/Y.</param>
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
            // The brush is null, so the polyline is only stroked, never filled.
            targetSurface.DrawGeometry(null, rendererContext.GetPen(pen), new Path()
                .Open()
                .AddPolyline(points, points.Length)
                .Close());
        }

        public override void DrawPolygon(Color color, Pen pen, Point[] points, FillRule fillRule)
        {
            // The fill rule is applied to the path before the polygon is added, and it decides
            // which enclosed areas the brush fills.
            targetSurface.DrawGeometry(rendererContext.GetBrush(color), rendererContext.GetPen(pen), new Path()
                .Open()
                .SetFillRule(fillRule)
                .AddPolygon(points, points.Length, true, true)
                .Close());
        }

        /// <param name="rect">x/y/width/height.</param>
        public override void DrawPie(Color color, Pen pen, Rect rect, double startAngle, double sweepAngle)
        {
            targetSurface.DrawGeometry(rendererContext.GetBrush(color), rendererContext.GetPen(pen), new Path()
                .Open()
                .AddPie(
                    rect,
                    startAngle,
                    sweepAngle,
                    true,
                    true)
                .Close());
        }

        public override void DrawPath(Color color, Pen pen, Path path)
        {
            targetSurface.DrawGeometry(rendererContext.GetBrush(color), rendererContext.GetPen(pen), path);
        }

        public override void DrawString(string text, Win32Font font, Color color, Rect rectangle, StringFormat format)
        {
            // Empty text and non-positive font sizes are skipped before any formatting work.
            if (text.Length == 0)
                return;

            if (font.Size <= 0)
                return;

            // Starts at the rectangle's top-left corner. The alignment cases below move the anchor
            // point, and WPF aligns the text around it.
            double x = rectangle.X;
            double y = rectangle.Y;

            // Scaling factor from cell EM square (aka cell units) to [em] units; as described in LOGFONT.lfHeight documentation
            double cellEmSquareScalingToEm = font.LineSpacing / font.CellLineSpacing;

            bool isUnderline = (font.Style & Win32FontStyle.Underline) != 0;
            bool single = (font.Style & Win32FontStyle.Strikeout) != 0;
            // The three style bits are independent. Strikeout and double strikeout are resolved
            // further down, and strikeout takes precedence.
            bool doubleS = (font.Style & Win32FontStyle.DoubleStrikeout) != 0;


            // Text is always shaped with a fixed en-US culture and left-to-right flow, whatever
            // the text's language.
            var culture = CultureInfoProvider.EnglishUnitedStates;

            System.Windows.Media.FormattedText formattedText = new System.Windows.Media.FormattedText(
                text,
                culture,
                System.Windows.FlowDirection.LeftToRight,
                font.Typeface.ToWpf(),
                font.Size,
                rendererContext.GetBrush(color));

            switch (format.Alignment)
            {
                case StringAlignment.Center:
                    // For example, X 10 and Width 200 give an anchor of 110, and centre alignment
                    // centres the text on that point.
                    x += rectangle.Width * 0.5d;
                    formattedText.TextAlignment = System.Windows.TextAlignment.Center;
                    break;

                case StringAlignment.Far:
                    // The anchor moves to the right edge and right alignment ends the text there.
                    // With X 10 and Width 200, the text ends at 210.
                    x += rectangle.Width;
                    formattedText.TextAlignment = System.Windows.TextAlignment.Right;
                    break;

                case StringAlignment.Near:
                    break;
            }

            switch (format.LineAlignment)
            {
                case LineAlignment.Center:
                    {
                        double ascent = cellEmSquareScalingToEm * font.CellAscent;
                        // The font's cell ascent is scaled by cellEmSquareScalingToEm, which is
                        // LineSpacing divided by CellLineSpacing. For example, 1.2 / 2400 is
                        // 0.0005, and a cell ascent of 1800 gives 0.9. The result is y minus the
                        // text baseline, plus a third of that ascent, plus half the rectangle
                        // height.
                        y += -formattedText.Baseline + ascent / 3d * 1d + rectangle.Height * 0.5d;
                    }
                    break;

                case LineAlignment.Far:
                    {
                        double descent = cellEmSquareScalingToEm * font.CellDescent;
                        // The baseline ends up one scaled descent above the rectangle's bottom
                        // edge: y becomes Y minus Baseline minus descent plus Height.
                        y += -formattedText.Baseline - descent + rectangle.Height;
                    }
                    break;

                case LineAlignment.BaseLine:
                    // Moves the anchor up by the text baseline, so the given y becomes the
                    // baseline instead of the top of the line box.
                    y -= formattedText.Baseline;
                    break;

                case LineAlignment.Near:
                    break;
            }

            if (isUnderline || single || doubleS)
            {
                var textDecorations = new System.Windows.TextDecorationCollection();
                if (isUnderline)
                {
                    textDecorations.Add(
                        new System.Windows.TextDecoration()
                        {
                            Location = System.Windows.TextDecorationLocation.Underline,
                        });
                }

                // Because of the else-if, a font with both strikeout flags gets a single
                // strikethrough line only.
                if (single)
                {
                    textDecorations.Add(
                        new System.Windows.TextDecoration()
                        {
                            Location = System.Windows.TextDecorationLocation.Strikethrough,
                        });
                }
                else if (doubleS)
                {
                    // The offset is the typeface's strikethrough thickness (em) times the font
                    // size. For example, 0.05 × 20 gives 1, so two lines are drawn 1 pixel above
                    // and 1 pixel below the normal strikethrough.
                    double strikethroughOffset = font.Typeface.StrikethroughThickness * font.Size;
                    textDecorations.Add(
                        new System.Windows.TextDecoration()
                        {
                            Location = System.Windows.TextDecorationLocation.Strikethrough,
                            PenOffset = strikethroughOffset,
                            PenOffsetUnit = System.Windows.TextDecorationUnit.Pixel,
                        });
                    textDecorations.Add(
                        new System.Windows.TextDecoration()
                        {
                            Location = System.Windows.TextDecorationLocation.Strikethrough,
                            PenOffset = -strikethroughOffset,
                            PenOffsetUnit = System.Windows.TextDecorationUnit.Pixel,
                        });
                }

                formattedText.SetTextDecorations(textDecorations);
            }

            // Draws at the adjusted anchor, under every transform and clip currently pushed.
            targetSurface.DrawText(formattedText, new Point(x, y));
        }

        /// <param name="origin">In device units.</param>
        public override void DrawGlyphRun(GlyphRun glyphRun, Point origin)
        {
            throw new TODOException("PdfSharpReplacement: implement this.");
        }

        /// <summary>
        /// Draw <paramref name="imageSource"/> in <paramref name="rectangle"/>.
        /// </summary>
        public override void DrawImage(IImageSource imageSource, Rect rectangle)
        {
            // Image sources the renderer cannot resolve come back as null and are silently not
            // drawn.
            System.Windows.Media.ImageSource image = rendererContext.GetImageSource(imageSource);
            if (image != null)
                targetSurface.DrawImage(image, rectangle);// + all existing transforms
        }

        public override void Push()
        {
            // Saves the current push count. The new State starts at zero, so the matching Pop
            // undoes only what is pushed after this call.
            stateStack.Push(state);
            state = new State();
        }

        public override void Pop()
        {
            // The surface pushes are undone first and the saved state is restored afterwards. A
            // Pop without a matching Push throws InvalidOperationException from the stack once the
            // pops are done.
            state.OnPop(targetSurface);
            state = stateStack.Pop();
        }

        public override void PrependTransform(Matrix value)
        {
            // Each call adds one transform push, which stays in effect until the Pop that ends the
            // current state, or until Close.
            targetSurface.PushTransform((System.Windows.Media.Transform)value);
            state.OnTargetSurfacePush();
        }

        public override void IntersectClip(Rect rectangle)
        {
            // Clips nest: each call further narrows the drawable area until the enclosing Pop or
            // Close.
            targetSurface.PushClip(new System.Windows.Media.RectangleGeometry(rectangle));
            state.OnTargetSurfacePush();
        }

        public override void IntersectClip(Path path)
        {
            targetSurface.PushClip(path);
            state.OnTargetSurfacePush();
        }

        public override void BeginHyperlink(string path, bool isFile, int pageNumber, string screenTip)
        {
            // Unsupported
        }

        public override void EndHyperlink(Rect rectangle)
        {
            // Unsupported
        }

        public override bool IsSignatureAnnotation(object drawingSource)
        {
            return false;// Unsupported
        }

        public override DrawingContext CreateSignatureDrawingContext(Rect rectangle)
        {
            return null;// Unsupported
        }

        public override object SignatureDetached
        {
            get { return null; }// Unsupported
        }

        public override bool CreateBookmarksUsingHeadings
        {
            get { return false; }// Unsupported
        }

        public override bool CreateBookmarksUsingBookmarks
        {
            get { return false; }// Unsupported
        }

        public override void AddBookmark(int level, string title)
        {
            // Unsupported
        }

        /// <param name="size">Size in device units.</param>
        public override IImageSource GetImageSource(Size size)
        {
            return null;// Unsupported
        }

        public override DrawingContext GetImageSourceDrawingContext(IImageSource imageSource)
        {
            return null;// Unsupported
        }

        public override void WriteComment(string comment)
        {
            // Unsupported
        }
    }
}
