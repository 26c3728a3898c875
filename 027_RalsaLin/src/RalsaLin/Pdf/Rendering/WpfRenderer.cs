/*
 * Renders PDF page content, nested forms and annotations into a WPF DrawingContext. PDF points
 * with y pointing up are converted to 96-dpi WPF units with y pointing down, measured from the
 * top-left corner of the area being drawn. Draw sets that origin for a content key, clips to the
 * key's area, walks the element tree through DrawGroup, and then draws visible annotations through
 * DrawKey. DrawKey either draws a cached DrawingImage or calls Draw again, so nested content gets
 * its own origin. The outer origin, both matrices and the cached image rect are saved in a State
 * snapshot and put back afterwards. Each push onto the drawing context is paired with a Pop
 * through Popper or PdfContentGroupContext, which keeps the WPF push/pop stack balanced.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Fonts;
using RalsaLin.Pdf.Forms;
using Rect = System.Windows.Rect;
using WpfBrush = System.Windows.Media.Brush;

namespace RalsaLin.Pdf.Rendering
{
    internal sealed class WpfRenderer
    {
        // PDF content elements are plotted in points. A point is 1/72 inch.
        // WPF geometries are measured in 1/96 inch. That is, the output is scaled to 96/72, i.e., 4/3.
        private const double pdfToWpfScale = 96 / 72.0;
        /// <summary>
        /// Supplies brushes, pens, bitmaps, glyph runs, cached DrawingImages, the output device and
        /// the draw-as-image option.
        /// </summary>
        private readonly WpfRendererContext context;
        /// <summary>
        /// One-shot flag. Only the first identity-transform Draw after the static entry point
        /// paints white, and nested draws get a transparent fill.
        /// </summary>
        private bool drawDefaultBackground;
        /// <summary>
        /// The PDF point, in the current key's space, that maps to the WPF origin (0,0). It is set
        /// by SetState.
        /// </summary>
        private PdfPoint areaLeftTop;
        /// <summary>
        /// Maps PDF points to WPF units relative to areaLeftTop. wpfToPdfTransform holds its
        /// inverse.
        /// </summary>
        private PdfMatrix pdfToWpfTransform;
        private PdfMatrix wpfToPdfTransform;
        /// <summary>
        /// Lazily computed WPF rect of the PDF unit square. It is Rect.Empty until first use after
        /// each SetState.
        /// </summary>
        private Rect bitmapSourceRect;

        internal WpfRenderer(WpfRendererContext context)
        {
            this.context = context;
        }

        /// <summary>
        /// Images are drawn into the unit square, and the element transform pushed by the group
        /// context stretches that square to the image's placement.
        /// </summary>
        private Rect BitmapSourceRect
        {
            get
            {
                // Rect.Empty marks the cache as stale. SetState clears it whenever the origin
                // changes.
                if (this.bitmapSourceRect.IsEmpty)
                {
                    PdfRect rect = new PdfRect(0.0, 0.0, 1, 1);
                    this.bitmapSourceRect = this.ConvertRect(ref rect);
                }
                return this.bitmapSourceRect;
            }
        }

        /// <summary>
        /// Entry point for a whole page. The background flag is copied in for this call only and
        /// forced back to false afterwards, so a later nested draw cannot paint white.
        /// </summary>
        public static void Draw(PdfPage page, DrawingContext drawingContext, WpfRendererContext context)
        {
            context.Renderer.drawDefaultBackground = context.DrawDefaultBackground;
            // The key is drawn straight into the caller's context (drawToCurrentDrawingContext
            // true) rather than through a cached DrawingImage.
            context.Renderer.Draw(new PdfContentKey(page, null, null, true), drawingContext, true);
            context.Renderer.drawDefaultBackground = false;
        }

        /// <summary>
        /// Draws one content key. With an identity transform it draws the content directly.
        /// Otherwise it hands off to DrawKey, which pushes the transform and normally calls back
        /// here with a transform-free key. The renderer state is restored before returning,
        /// including on that recursive path.
        /// </summary>
        internal void Draw(PdfContentKey contentKey, DrawingContext drawingContext, bool drawToCurrentDrawingContext)
        {
            WpfRenderer.State lastState = this.SaveState();
            PdfMatrix keyTransform = contentKey.Transform;
            PdfRectangle contentArea = contentKey.Area;
            // The key's area is mapped through its own transform. For example, an identity key
            // with area left 0, top 792 makes (0,792) the WPF origin.
            PdfRect transformedArea = (PdfRect)contentArea;
            keyTransform.Transform(ref transformedArea);
            this.SetState(new PdfPoint(transformedArea.Left, transformedArea.Top));
            if (keyTransform.IsIdentity)
            {
                // ConvertRectGeometry transforms transformedArea in place, so transformedArea
                // holds WPF coordinates after this call.
                RectangleGeometry outlineGeometry = this.ConvertRectGeometry(ref transformedArea);
                // Everything below, annotations included, is clipped to the key's area.
                using (Popper clipPopper = PushClip(drawingContext, outlineGeometry))
                {
                    Brush backgroungBrush;
                    if (drawDefaultBackground)
                    {
                        backgroungBrush = System.Windows.Media.Brushes.White;
                        // Cleared here so that forms and annotations drawn during this call get a
                        // transparent background.
                        this.drawDefaultBackground = false;
                    }
                    else
                    {
                        backgroungBrush = System.Windows.Media.Brushes.Transparent;
                    }

                    drawingContext.DrawRectangle(backgroungBrush, null, outlineGeometry.Rect);

                    PdfRectangle clip = contentKey.GetClip(this.context.OutputDevice);
                    // No extra clip is pushed when the key's clip equals its area, because the
                    // outer clip already covers it.
                    using (Popper popper = PushClip(drawingContext, clip.Equals(contentArea) ? null : this.ConvertRectangleGeometry(clip)))
                    {
                        this.DrawGroup(contentKey.GetContent(), drawingContext);
                    }

                    PdfAnnotationCollection annotations = contentKey.Annotations;
                    if (annotations != null)
                    {
                        foreach (PdfAnnotation annotation in annotations)
                        {
                            bool hasAlignmentRotate;
                            PdfForm displayForm;
                            PdfRectangle rect;
                            PdfRectangle area;
                            // IsVisible filters by output device and reports the appearance form,
                            // the annotation rect, the form area, and whether the form must follow
                            // the page rotation.
                            if (annotation.IsVisible(this.context.OutputDevice, out hasAlignmentRotate, out displayForm, out rect, out area))
                            {
                                PdfMatrix transform = PdfMatrix.Identity;
                                if (hasAlignmentRotate)
                                {
                                    // The rotation is normalized from the page's Rotate value and
                                    // applied around the annotation's left-top corner. A result of
                                    // 0 leaves the identity in place.
                                    int rotationAngle = PdfMatrix.GetNormalizedRotate(annotations.page.Rotate);
                                    if (rotationAngle != 0)
                                    {
                                        transform.Rotate(rotationAngle, rect.Left, rect.Top);
                                    }
                                }

                                PdfMatrix formMatrix;
                                // For printing, field annotations take a counterclockwise rotation
                                // from their appearance orientation instead of the form's own
                                // matrix. Other annotations and every on-screen draw use the form
                                // matrix.
                                if (this.context.OutputDevice == PdfOutputDeviceType.Printer)
                                {
                                    PdfField field = annotation as PdfField;
                                    formMatrix = field != null
                                        ? PdfMatrix.GetCounterclockwiseRotateTransform(field.Appearance.Orientation, rect)
                                        : displayForm.Transform;
                                }
                                else
                                {
                                    formMatrix = displayForm.Transform;
                                }

                                // ComputeTransform fits the form area to the annotation rect and
                                // receives formMatrix by ref. Prepending matrix and then
                                // formMatrix puts the form matrix first in the final product.
                                PdfMatrix matrix = PdfAppearance.ComputeTransform(rect, area, ref formMatrix);
                                transform.Prepend(ref matrix);
                                transform.Prepend(ref formMatrix);
                                // Annotations are drawn via DrawKey without drawing into the
                                // current context, so they go through the cached DrawingImage
                                // path.
                                this.DrawKey(new PdfContentKey(displayForm, PdfContentFormatData.Initial, annotations.page, false), ref transform, drawingContext, false);
                            }
                        }
                    }
                }
            }
            else
            {
                // The transform is removed from the key and pushed separately. The recursive Draw
                // then takes the identity branch.
                this.DrawKey(contentKey.WithoutTransform(), ref keyTransform, drawingContext, drawToCurrentDrawingContext);
            }

            this.RestoreState(ref lastState);
        }

        /// <summary>
        /// Elements are drawn in order. The group context keeps one element transform pushed at a
        /// time, and clips from text or paths stay in effect for every later sibling until the
        /// group ends.
        /// </summary>
        private void DrawGroup(PdfContentGroup contentGroup, DrawingContext drawingContext)
        {
            using (PdfContentGroupContext groupContext = new PdfContentGroupContext(this, drawingContext))
            {
                foreach (PdfContentElement element in contentGroup.Elements)
                {
                    switch (element.ElementType)
                    {
                        case PdfContentElementType.Text:
                            PdfTextContent textContent = (PdfTextContent)element;
                            groupContext.SetTransform(textContent);
                            // The clip geometry is non-null only when the text element applies a
                            // clip. It is already in the element's coordinates because the group
                            // transform is on the stack.
                            this.DrawText(textContent, drawingContext, out Geometry textClipGeometry);
                            if (textClipGeometry != null)
                            {
                                groupContext.PushClip(textClipGeometry);
                            }

                            break;

                        case PdfContentElementType.Path:
                            PdfPathContent pathContent = (PdfPathContent)element;
                            groupContext.SetTransform(pathContent);
                            this.DrawPath(pathContent, drawingContext, out Geometry pathClipGeometry);
                            // A single straight-edged subpath all of whose points lie on the
                            // group bounds is not clipped.
                            if (pathClipGeometry != null && WpfRenderer.ShouldClip(contentGroup.Bounds, pathContent.Subpaths))
                            {
                                groupContext.PushClip(pathClipGeometry);
                            }

                            break;

                        case PdfContentElementType.Image:
                            PdfImageContent imageContent = (PdfImageContent)element;
                            groupContext.SetTransform(imageContent);
                            this.DrawImage(imageContent, drawingContext);
                            break;

                        case PdfContentElementType.Form:
                            PdfFormContent formContent = (PdfFormContent)element;
                            groupContext.SetTransform(formContent);
                            this.DrawForm(formContent, drawingContext);
                            break;

                        case PdfContentElementType.Shading:
                            PdfShadingContent shadingContent = (PdfShadingContent)element;
                            groupContext.SetTransform(shadingContent);
                            this.DrawShading(shadingContent, drawingContext);
                            break;

                        case PdfContentElementType.Group:
                            // Child groups get their own PdfContentGroupContext, so their clips
                            // are popped when the child finishes. The parent's transform stays
                            // pushed underneath.
                            PdfContentGroup childGroup = (PdfContentGroup)element;
                            groupContext.SetTransform(childGroup);
                            DrawGroup(childGroup, drawingContext);
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Builds one glyph run. It fills with the brush inside a pushed glyph transform, then
        /// strokes or returns a clip from a geometry that carries that transform itself. Nothing is
        /// drawn when the element has no fill, no stroke and no clip.
        /// </summary>
        private void DrawText(PdfTextContent textContent, DrawingContext drawingContext, out Geometry clipGeometry)
        {
            clipGeometry = null;

            WpfBrush fillBrush = this.context.GetBrush(textContent);
            // Bold-simulated text gets no stroke pen here.
            Pen strokePen = textContent.formatData.IsBoldSimulated ? null : this.context.GetPen(textContent);
            bool clipIsApplied = textContent.ClipIsApplied;
            if (fillBrush != null || strokePen != null || clipIsApplied)
            {
                PdfTextFormatData textFormat = textContent.formatData.Text;
                double fontSize = textFormat.Size;
                // Horizontal glyph scale. For example, size 12 with horizontal scaling 0.5 gives a
                // width factor of 6 and a height factor of 12.
                double height = fontSize * textFormat.HorizontalScaling;
                double positionAdjustment = textContent.encodedText.InitialPositionAdjustment;
                if (positionAdjustment != 0)
                {
                    // The initial adjustment is in thousandths of the scaled size and moves the
                    // glyph left. For example, 250 at width factor 12 becomes -3.
                    positionAdjustment = -positionAdjustment / 1000.0 * height;
                }

                PdfMatrix textMatrix = new PdfMatrix(height, 0, 0, fontSize, positionAdjustment, textFormat.Rise);
                textMatrix.Append(ref textContent.textTransform);
                if (textMatrix.IsObliqueSimulated)
                {
                    // Oblique-simulated matrices keep only scale and offset, and their shear terms
                    // are dropped.
                    textMatrix = new PdfMatrix(textMatrix.m11, 0, 0, textMatrix.m22, textMatrix.offsetX, textMatrix.offsetY);
                }

                // Splits the matrix into a font size and a displacement. When that fails, nothing
                // is drawn and no clip is returned.
                if (!textMatrix.DecomposeTextTransform(out fontSize, out PdfPoint displacement))
                {
                    return;
                }

                // The em size and the last argument are both in WPF units. For example, a
                // decomposed size of 24 with a format size of 12 gives an em size of 32 and a
                // ratio of 32/12, about 2.67. Math.Abs keeps the ratio positive for negative
                // sizes.
                GlyphRun glyphRun = this.context.GlyphRunBuilder.CreateGlyphRun(textContent, pdfToWpfScale * fontSize, this.ConvertPoint(displacement), pdfToWpfScale * fontSize / Math.Abs(textFormat.Size));
                if (glyphRun == null)
                {
                    return;
                }

                Geometry textBoundsGeometry = null;
                Transform wpfTransform;
                using (Popper transformPopper = this.PushTransform(drawingContext, ref textMatrix, out wpfTransform))
                {
                    if (fillBrush != null)
                    {
                        drawingContext.DrawGlyphRun(fillBrush, glyphRun);
                    }

                    if (strokePen != null || clipIsApplied)
                    {
                        // The glyph geometry is wrapped with the same WPF transform so that it
                        // stays correct after the push is popped below.
                        textBoundsGeometry = TransformGeometry(glyphRun.BuildGeometry(), wpfTransform);
                    }
                }

                // Stroking happens outside the transform push, using the geometry that carries its
                // own transform.
                if (strokePen != null)
                {
                    drawingContext.DrawGeometry(null, strokePen, textBoundsGeometry);
                }

                if (clipIsApplied)
                {
                    clipGeometry = textBoundsGeometry;
                }
            }
        }

        private void DrawPath(PdfPathContent pathContent, DrawingContext drawingContext, out Geometry clipGeometry)
        {
            WpfBrush fillBrush = this.context.GetBrush(pathContent);
            Pen strokePen = this.context.GetPen(pathContent);
            if (fillBrush != null || strokePen != null)
            {
                // If this path also specifies a clip, and both clip and fill use the same rule, then clipping can reuse the fill geometry
                Geometry geometry = this.ConvertGeometry(pathContent.Subpaths, pathContent.FillRule, fillBrush != null, strokePen != null);
                drawingContext.DrawGeometry(fillBrush, strokePen, geometry);
                if (pathContent.ClipIsApplied)
                {
                    clipGeometry = fillBrush != null && pathContent.ClipRule == pathContent.FillRule
                        ? geometry
                        : this.ConvertGeometry(pathContent.Subpaths, pathContent.ClipRule, true, false);
                }
                else
                {
                    clipGeometry = null;
                }
            }
            else
            {
                // A path with neither fill nor stroke can still act as a pure clip.
                clipGeometry = pathContent.ClipIsApplied ? this.ConvertGeometry(pathContent.Subpaths, pathContent.ClipRule, true, false) : null;
            }
        }

        private void DrawImage(PdfImageContent imageContent, DrawingContext drawingContext)
        {
            BitmapSource bitmapSource = this.context.GetBitmapSource(imageContent);
            if (bitmapSource == null)
            {
                return;
            }

            // Opacity exactly 1 pushes nothing.
            using (Popper opacityPopper = PushOpacity(drawingContext, imageContent.FillOpacity))
            {
                drawingContext.DrawImage(bitmapSource, this.BitmapSourceRect);
            }
        }

        private void DrawForm(PdfFormContent formContent, DrawingContext drawingContext)
        {
            PdfForm form = formContent.Form;
            if (form == null)
            {
                return;
            }

            // Forms with an empty bounding box draw nothing and push no opacity.
            if (form.BoundingBox.IsEmpty)
            {
                return;
            }

            using (Popper opacityPopper = PushOpacity(drawingContext, formContent.FillOpacity))
            {
                PdfMatrix transform = form.Transform;
                // The key uses format data cached on the element through formatData, and the
                // form's own matrix is pushed by DrawKey.
                this.DrawKey(new PdfContentKey(formContent.Form, PdfFormatHelper.GetCachedFormatData(formContent, ref formContent.formatData), formContent, false), ref transform, drawingContext);
            }
        }

        private void DrawShading(PdfShadingContent shadingContent, DrawingContext drawingContext)
        {
        }

        /// <summary>
        /// Pushes the key's transform, then draws the key either as a scaled DrawingImage into its
        /// area, or translated so that its own origin lines up with the current one.
        /// </summary>
        private void DrawKey(PdfContentKey contentKey, ref PdfMatrix transform, DrawingContext drawingContext, bool drawToCurrentDrawingContext = false)
        {
            PdfRect area = (PdfRect)contentKey.Area;
            using (Popper transformPopper = this.PushTransform(drawingContext, ref transform, out Transform _))
            {
                // Image mode draws the cached DrawingImage stretched to the key area converted
                // with the current origin, and skips the tile translation.
                if (this.context.DrawFormAsImage && !drawToCurrentDrawingContext)
                {
                    DrawingImage drawingImage = this.context.GetDrawingImage(contentKey);
                    Rect areaRect = this.ConvertRect(ref area);
                    drawingContext.DrawImage(drawingImage, areaRect);
                    return;
                }

                // A nested Draw and the cached drawing both place the key's area left-top at WPF
                // (0,0). This translation moves that corner back to where it sits relative to the
                // current origin. For example, area (10,50) with current origin (0,800) gives the
                // translation (10,-750).
                PdfMatrix tileTransform = PdfMatrix.CreateTranslation(area.Left - areaLeftTop.X, area.Top - areaLeftTop.Y);
                using (Popper tilePopper = this.PushTransform(drawingContext, ref tileTransform, out Transform _))
                {
                    if (drawToCurrentDrawingContext)
                    {
                        Draw(contentKey, drawingContext, false);
                    }
                    else
                    {
                        drawingContext.DrawDrawing(this.context.GetDrawingImage(contentKey).Drawing);
                    }
                }
            }
        }

        private static double ConvertFontSize(double value) => pdfToWpfScale * value;
        /// <summary>
        /// Non-positive widths map to 1 WPF unit, and positive widths are scaled. For example, 0.75
        /// pt becomes 1.0 and 0 becomes 1.
        /// </summary>
        internal static double ConvertPenThickness(double value) => value > 0 ? pdfToWpfScale * value : 1;

        private Point ConvertPoint(PdfPoint point)
        {
            // pdfToWpfTransform scales by 4/3, flips y and subtracts the origin. For example, with
            // origin (0,792), the point (72,720) becomes (96,96).
            point = this.pdfToWpfTransform.Transform(point);
            return new Point(point.X, point.Y);
        }

        private Rect ConvertRect(ref PdfRect rect)
        {
            // The caller's rect is transformed in place through the ref parameter.
            this.pdfToWpfTransform.Transform(ref rect);
            return new Rect(rect.Left, rect.Bottom, rect.Width, rect.Height);
        }

        private Transform ConvertTransform(ref PdfMatrix transform)
        {
            // Sandwiches the PDF-space matrix between the WPF-to-PDF and PDF-to-WPF mappings, so
            // it can be pushed onto a context already working in WPF units.
            PdfMatrix wpfTransform = this.wpfToPdfTransform;
            wpfTransform.Append(ref transform);
            wpfTransform.Append(ref pdfToWpfTransform);
            MatrixTransform wpfMatrixTransform = new MatrixTransform(wpfTransform.M11, wpfTransform.M12, wpfTransform.M21, wpfTransform.M22, wpfTransform.OffsetX,
                wpfTransform.OffsetY);
            // Frozen so that the transform can be shared with geometries and cached drawings.
            wpfMatrixTransform.Freeze();
            return wpfMatrixTransform;
        }

        private RectangleGeometry ConvertRectGeometry(ref PdfRect rect)
        {
            RectangleGeometry result = new RectangleGeometry(this.ConvertRect(ref rect));
            result.Freeze();
            return result;
        }

        private RectangleGeometry ConvertRectangleGeometry(PdfRectangle rectangle)
        {
            PdfRect rect = (PdfRect)rectangle;
            return this.ConvertRectGeometry(ref rect);
        }

        private Geometry ConvertGeometry(PdfSubpathCollection subpaths, PdfFillRule fillRule, bool isFilled, bool isStroked)
        {
            // Each subpath becomes one figure. isFilled marks figures as filled, and isStroked
            // controls whether segments are stroked, so clip-only geometry passes true and false.
            StreamGeometry wpfGeometry = new StreamGeometry { FillRule = fillRule == PdfFillRule.EvenOdd ? FillRule.EvenOdd : FillRule.Nonzero };
            using (StreamGeometryContext wpfContext = wpfGeometry.Open())
            {
                for (int subpathIndex = 0; subpathIndex < subpaths.Count; ++subpathIndex)
                {
                    PdfSubpath subpath = subpaths[subpathIndex];
                    wpfContext.BeginFigure(this.ConvertPoint(subpath.StartPoint), isFilled, subpath.IsClosed);
                    PdfLineSegmentCollection segments = subpath.Segments;
                    for (int lineIndex = 0; lineIndex < segments.Count; ++lineIndex)
                    {
                        PdfLineSegment line = segments[lineIndex];
                        if (line.IsCurve)
                        {
                            wpfContext.BezierTo(this.ConvertPoint(line.ControlPoint1), this.ConvertPoint(line.ControlPoint2), this.ConvertPoint(line.EndPoint), isStroked, false);
                        }
                        else
                        {
                            wpfContext.LineTo(this.ConvertPoint(line.EndPoint), isStroked, false);
                        }
                    }
                }
            }

            // Frozen once the stream is closed, so the geometry can be reused as both a fill and a
            // clip.
            wpfGeometry.Freeze();

            return wpfGeometry;
        }

        private State SaveState()
        {
            return new State(this.areaLeftTop, this.pdfToWpfTransform, this.wpfToPdfTransform, this.bitmapSourceRect);
        }

        private void SetState(PdfPoint areaLeftTop)
        {
            this.areaLeftTop = areaLeftTop;
            // x' = s*x - s*L and y' = -s*y + s*T, with s = 4/3. This puts (L,T) at WPF (0,0) with
            // y growing downward.
            PdfMatrix transform = new PdfMatrix(pdfToWpfScale, 0, 0, -pdfToWpfScale, -pdfToWpfScale * this.areaLeftTop.X, pdfToWpfScale * this.areaLeftTop.Y);
            this.pdfToWpfTransform = transform;
            // Invert runs on the local copy after pdfToWpfTransform has been stored, so the two
            // fields stay exact inverses.
            transform.Invert();
            this.wpfToPdfTransform = transform;
            // The cached unit-square rect depends on the origin, so it is invalidated here.
            this.bitmapSourceRect = Rect.Empty;
        }

        private void RestoreState(ref State state)
        {
            this.areaLeftTop = state.areaLeftTop;
            this.pdfToWpfTransform = state.pdfToWpfTransform;
            this.wpfToPdfTransform = state.wpfToPdfTransform;
            this.bitmapSourceRect = state.bitmapSourceRect;
        }

        /// <summary>
        /// An identity transform pushes nothing and yields a null WPF transform and a default
        /// Popper whose Dispose does nothing. TransformGeometry treats that null as no wrapping.
        /// </summary>
        private Popper PushTransform(DrawingContext drawingContext, ref PdfMatrix transform, out Transform wpfTransform)
        {
            if (transform.IsIdentity)
            {
                wpfTransform = null;
                return default(Popper);
            }
            else
            {
                drawingContext.PushTransform(wpfTransform = this.ConvertTransform(ref transform));
                return new Popper(drawingContext);
            }
        }

        private static Popper PushClip(DrawingContext drawingContext, Geometry clipGeometry)
        {
            if (clipGeometry == null)
            {
                return default(Popper);
            }
            else
            {
                drawingContext.PushClip(clipGeometry);
                return new Popper(drawingContext);
            }
        }

        private static Popper PushOpacity(DrawingContext drawingContext, double opacity)
        {
            if (opacity == 1)
            {
                return default(Popper);
            }
            else
            {
                drawingContext.PushOpacity(opacity);
                return new Popper(drawingContext);
            }
        }

        /// <summary>
        /// Returns true for more than one subpath, for any curved segment, for any segment end
        /// point on a bounds line, or for a closed subpath whose start lies on a bounds line. It
        /// returns false only when none of these hold.
        /// </summary>
        private static bool ShouldClip(PdfQuad bounds, IList<PdfSubpath> subpaths)
        {
            if (subpaths.Count > 1)
            {
                return true;
            }

            PdfSubpath subpath = subpaths[0];
            foreach (PdfLineSegment segment in subpath.Segments)
            {
                if (segment.IsCurve)
                {
                    return true;
                }
            }

            // The bounds quad is broken into its edge lines, and each point is tested against
            // them.
            PdfQuadExtensions.PdfLine[] boundsLines = bounds.GetLines();
            foreach (PdfLineSegment segment in subpath.Segments)
            {
                if (boundsLines.Contains(segment.EndPoint, false))
                {
                    return true;
                }
            }

            if (subpath.IsClosed && boundsLines.Contains(subpath.StartPoint, false))
            {
                return true;
            }

            return false;
        }

        private static Geometry TransformGeometry(Geometry geometry, Transform transform)
        {
            if (transform != null)
            {
                // The group carries the transform, so the original geometry is left untouched.
                geometry = new GeometryGroup { Children = { geometry }, Transform = transform };
            }
            geometry.Freeze();
            return geometry;
        }

        /// <summary>
        /// Per-group helper that keeps at most one element transform pushed, above any number of
        /// clips. The transform always stays on top of the stack, so Pop can replace it.
        /// </summary>
        private struct PdfContentGroupContext : IDisposable
        {
            private readonly WpfRenderer transformConverter;
            private readonly DrawingContext drawingContext;
            private bool isTransformPushed;
            private PdfMatrix pushedTransform;
            private Transform pushedWpfTransform;
            private int pushClipCount;

            internal PdfContentGroupContext(WpfRenderer transformConverter, DrawingContext drawingContext)
            {
                this.transformConverter = transformConverter;
                this.drawingContext = drawingContext;
                this.isTransformPushed = false;
                this.pushedTransform = default(PdfMatrix);
                this.pushedWpfTransform = null;
                this.pushClipCount = 0;
            }

            public void SetTransform(PdfVisualContentElement element)
            {
                if (this.isTransformPushed)
                {
                    // Consecutive elements with equal transforms reuse the pushed one and need no
                    // pop/push.
                    if (!this.pushedTransform.Equals(ref element.transform))
                    {
                        this.drawingContext.Pop(); // previous transform
                        this.pushedTransform = element.transform;
                        // An identity transform is popped and not replaced, which leaves
                        // isTransformPushed false.
                        if (this.pushedTransform.IsIdentity)
                        {
                            this.pushedWpfTransform = null;
                            this.isTransformPushed = false;
                        }
                        else
                        {
                            this.drawingContext.PushTransform(this.pushedWpfTransform = this.transformConverter.ConvertTransform(ref this.pushedTransform));
                        }
                    }
                }
                else
                {
                    this.pushedTransform = element.transform;
                    if (!this.pushedTransform.IsIdentity)
                    {
                        this.drawingContext.PushTransform(this.pushedWpfTransform = this.transformConverter.ConvertTransform(ref this.pushedTransform));
                        this.isTransformPushed = true;
                    }
                }
            }

            /// <summary>
            /// The clip geometry was built under the current transform. The transform is popped,
            /// the clip is pushed with the transform baked in, and the transform is pushed again,
            /// so the clip sits beneath the transform and survives later SetTransform calls.
            /// </summary>
            public void PushClip(Geometry clipGeometry)
            {
                if (this.isTransformPushed)
                {
                    this.drawingContext.Pop(); // remove transform
                    this.drawingContext.PushClip(WpfRenderer.TransformGeometry(clipGeometry, this.pushedWpfTransform));
                    this.drawingContext.PushTransform(this.pushedWpfTransform); // restore transform
                }
                else
                {
                    this.drawingContext.PushClip(clipGeometry);
                }

                this.pushClipCount++;
            }

            /// <summary>
            /// Pops the transform first, because it is on top, and then every clip this group
            /// pushed.
            /// </summary>
            public void Dispose()
            {
                if (this.isTransformPushed)
                {
                    this.drawingContext.Pop();
                }

                while (this.pushClipCount > 0)
                {
                    this.drawingContext.Pop();
                    this.pushClipCount--;
                }
            }
        }

        /// <summary>
        /// Pops exactly once on Dispose. A default instance holds a null context and pops nothing,
        /// which lets callers use it unconditionally in using blocks.
        /// </summary>
        private readonly struct Popper : IDisposable
        {
            private readonly DrawingContext drawingContext;

            internal Popper(DrawingContext drawingContext)
            {
                this.drawingContext = drawingContext;
            }

            public void Dispose()
            {
                if (this.drawingContext != null)
                {
                    this.drawingContext.Pop();
                }
            }
        }

        /// <summary>
        /// Snapshot of the per-key coordinate fields, taken by SaveState before nested draws change
        /// the origin and written back by RestoreState.
        /// </summary>
        private readonly struct State
        {
            internal readonly PdfPoint areaLeftTop;
            internal readonly PdfMatrix pdfToWpfTransform;
            internal readonly PdfMatrix wpfToPdfTransform;
            internal readonly Rect bitmapSourceRect;

            internal State(PdfPoint areaLeftTop, PdfMatrix pdfToWpfTransform, PdfMatrix wpfToPdfTransform, Rect bitmapSourceRect)
            {
                this.areaLeftTop = areaLeftTop;
                this.pdfToWpfTransform = pdfToWpfTransform;
                this.wpfToPdfTransform = wpfToPdfTransform;
                this.bitmapSourceRect = bitmapSourceRect;
            }
        }
    }
}
