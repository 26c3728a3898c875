/*
 * Renders PDF page content into a WPF DrawingContext. The static Draw passes the page to the
 * context's renderer, whose instance Draw sets a coordinate origin for the area, clips to it,
 * paints a background, walks the content groups and then draws visible annotation appearances.
 * Each element kind has its own Draw method, and forms, annotations and transformed keys come back
 * through DrawKey, which either re-enters Draw or draws a Drawing taken from the context. The
 * origin and matrices are instance state, so Draw saves them on entry and restores them before
 * returning, and each push onto the DrawingContext is paired with a Pop.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;

using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Forms;

namespace RalsaLin.Office.Pdf.Rendering
{
    /// <summary>
    /// WPFで利用可能なオブジェクトに変換してPDFをレンダリングします。
    /// </summary>
    internal sealed class WpfRenderer
    {
        /// <summary>
        /// PDF user space is in 1/72 inch and WPF in 1/96 inch, so lengths grow by 4/3: a 72 pt
        /// width becomes 96 device-independent pixels.
        /// </summary>
        const double
            pdfToWpfScale = 96d / 72d;
        /// <summary>
        /// Supplies brushes, pens, bitmaps, glyph runs, cached drawings and the output-device and
        /// form-as-image settings.
        /// </summary>
        readonly WpfRendererContext context;
        /// <summary>
        /// PDF point that pdfToWpfTransform maps to the WPF origin; it is set by SetState for each
        /// drawn area.
        /// </summary>
        PdfPoint
            areaLeftTop;
        /// <summary>
        /// pdfToWpfTransform scales by pdfToWpfScale, flips the y axis and shifts areaLeftTop to
        /// the origin; wpfToPdfTransform is its inverse, and both are rebuilt together by SetState.
        /// </summary>
        PdfMatrix
            pdfToWpfTransform,
            wpfToPdfTransform;
        /// <summary>
        /// Cached WPF rectangle of the PDF unit square; Rect.Empty means it must be recomputed.
        /// </summary>
        Rect bitmapSourceRect;
        /// <summary>
        /// One-shot flag: set by the static Draw, consumed and cleared by the first area that
        /// paints its background.
        /// </summary>
        bool drawDefaultBackground;

        /// <summary>
        /// Images are drawn into the unit square (0,0)-(1,1) and sized by the element's transform,
        /// so this rectangle depends only on the current origin. SetState resets it to Rect.Empty
        /// because the origin changes, and the first read after that converts and caches it again.
        /// </summary>
        Rect BitmapSourceRect
        {
            get
            {
                if (this.bitmapSourceRect.IsEmpty)
                {
                    var rect = new PdfRect(0, 0, 1, 1);
                    this.bitmapSourceRect = this.ConvertRect(ref rect);
                }

                return this.bitmapSourceRect;
            }
        }

        #region Initialization

        internal WpfRenderer(WpfRendererContext context)
        {
            this.context = context;
        }

        /// <summary>
        /// Sets the background flag only for this call and clears it afterwards, so later draws
        /// through the same renderer start without it; drawToCurrentDrawingContext is true so the
        /// page is drawn directly rather than fetched as a cached image.
        /// </summary>
        public static void Draw(PdfPage page, DrawingContext drawingContext, WpfRendererContext context)
        {
            context.Renderer.drawDefaultBackground = context.DrawDefaultBackground;
            context.Renderer.Draw(new PdfContentKey(page, null, null, true), drawingContext, true);
            context.Renderer.drawDefaultBackground = false;
        }
        #endregion

        #region Public Internal

        /// <summary>
        /// The saved state is restored at the end because SetState replaces the origin and both
        /// matrices, and a nested call (through DrawKey) must hand the caller's coordinates back
        /// unchanged.
        /// </summary>
        internal void Draw(PdfContentKey contentKey, DrawingContext drawingContext, bool drawToCurrentDrawingContext)
        {
            var state = this.SaveState();
            var pageTransform = contentKey.Transform;
            PdfRectangle area = contentKey.Area;
            // The area is moved through the key's transform, and its transformed left-top becomes
            // the new origin.
            PdfRect pageToPdfRect = (PdfRect)area;
            pageTransform.Transform(ref pageToPdfRect);
            this.SetState(new PdfPoint(pageToPdfRect.Left, pageToPdfRect.Top));
            // Only a key without a transform is drawn here; a transformed key is redrawn through
            // DrawKey with the transform pushed and the key stripped of it, which brings it back
            // to this branch.
            if (pageTransform.IsIdentity)
            {
                var rectGeometry = this.ConvertRectGeometry(ref pageToPdfRect);
                using (this.PushClip(drawingContext, rectGeometry))
                {
                    //// background
                    Brush brush;
                    // The flag is cleared as soon as it is used, so only the first area drawn
                    // after the static Draw gets white and nested areas get a transparent fill.
                    if (this.drawDefaultBackground)
                    {
                        brush = Brushes.White;
                        this.drawDefaultBackground = false;
                    }
                    else
                    {
                        brush = Brushes.Transparent;
                    }

                    drawingContext.DrawRectangle(brush, null, rectGeometry.Rect);

                    //// content
                    PdfRectangle clip = contentKey.GetClip(this.context.OutputDevice);
                    // A second clip is pushed only when the device-specific clip differs from the
                    // area, since the area clip is already in place; PushClip treats null as no
                    // clip.
                    using (this.PushClip(drawingContext, clip.Equals(area) ? null : this.ConvertRectangleGeometry(clip)))
                    {
                        this.DrawGroup(contentKey.GetContent(), drawingContext);
                    }

                    //// annotations
                    PdfAnnotationCollection annotations = contentKey.Annotations;
                    if (annotations != null)
                    {
                        foreach (var annotation in annotations)
                        {
                            bool hasAppearanceTransform;
                            PdfForm appearanceStream;
                            PdfRectangle rectangle, border;
                            // IsVisible decides per output device and also returns the appearance
                            // stream, its rectangle and border and whether the page rotation must
                            // be applied.
                            if (annotation.IsVisible(this.context.OutputDevice, out hasAppearanceTransform, out appearanceStream, out rectangle, out border))
                            {
                                var translate = PdfMatrix.Identity;
                                // The rotation is about the rectangle's left-top corner, using the
                                // page's Rotate value normalized by GetNormalizedRotate; a
                                // normalized 0 leaves the matrix at identity.
                                if (hasAppearanceTransform)
                                {
                                    int rotate = PdfMatrix.GetNormalizedRotate(annotations.page.Rotate);
                                    if (rotate != 0)
                                        translate.Rotate(rotate, rectangle.Left, rectangle.Top);
                                }

                                PdfMatrix appearanceStreamTransform;
                                // When printing form fields, the stream's own matrix is replaced
                                // by a counterclockwise rotation derived from the field
                                // appearance's orientation and rectangle.
                                if (this.context.OutputDevice == OutputDevice.Printer && annotation is PdfField field)
                                {
                                    appearanceStreamTransform = PdfMatrix.GetCounterclockwiseRotateTransform(field.Appearance.Orientation, rectangle);
                                }
                                else
                                {
                                    appearanceStreamTransform = appearanceStream.Transform;
                                }

                                // ComputeTransform takes the stream matrix by reference and
                                // returns a matrix for the bounding box; both are prepended to the
                                // rotation so the appearance is drawn with one pushed transform.
                                var matrixForBBox = PdfAppearance.ComputeTransform(rectangle, border, ref appearanceStreamTransform);
                                translate.Prepend(ref matrixForBBox);
                                translate.Prepend(ref appearanceStreamTransform);

                                this.DrawKey(new PdfContentKey(appearanceStream, PdfContentFormatData.Initial, annotations.page, false), ref translate, drawingContext);
                            }
                        }
                    }
                }
            }
            else
            {
                // The key's own transform is applied here, and drawToCurrentDrawingContext decides
                // whether DrawKey draws into this context or uses a cached drawing.
                this.DrawKey(contentKey.WithoutTransform(), ref pageTransform, drawingContext, drawToCurrentDrawingContext);
            }

            this.RestoreState(ref state);
        }

        /// <summary>
        /// Elements are drawn in order through one PdfContentGroupContext, which keeps the current
        /// element transform pushed and collects clips. A clip pushed by a text or path element
        /// stays in force for every later element of the same group and is popped only when the
        /// group ends. Nested groups recurse with their own context.
        /// </summary>
        void DrawGroup(PdfContentGroup contentGroup, DrawingContext drawingContext)
        {
            using (var pdfContentGroupContext = new PdfContentGroupContext(this, drawingContext))
            {
                for (int i = 0; i < contentGroup.Elements.Count; i++)
                {
                    var uncoveredContentElement = contentGroup.Elements[i];
                    switch (uncoveredContentElement.ElementType)
                    {
                        case PdfContentElementType.Text:
                            var textContent = (PdfTextContent)uncoveredContentElement;
                            pdfContentGroupContext.SetTransform(textContent);
                            this.DrawText(textContent, drawingContext, out Geometry geometry0);
                            // Text that sets a clip pushes its outline whenever DrawText returns
                            // one.
                            if (geometry0 != null)
                            {
                                pdfContentGroupContext.PushClip(geometry0);
                            }

                            break;
                        case PdfContentElementType.Path:
                            var pathContent = (PdfPathContent)uncoveredContentElement;
                            pdfContentGroupContext.SetTransform(pathContent);
                            this.DrawPath(pathContent, drawingContext, out Geometry geometry1);
                            // A path clip is pushed only when ShouldClip finds the path could
                            // actually restrict drawing within the group's bounds.
                            if (geometry1 != null && ShouldClip(contentGroup.Bounds, pathContent.Subpaths))
                            {
                                pdfContentGroupContext.PushClip(geometry1);
                            }

                            break;
                        case PdfContentElementType.Image:
                            var imageContent = (PdfImageContent)uncoveredContentElement;
                            pdfContentGroupContext.SetTransform(imageContent);
                            this.DrawImage(imageContent, drawingContext);
                            break;
                        case PdfContentElementType.Form:
                            var formContent = (PdfFormContent)uncoveredContentElement;
                            pdfContentGroupContext.SetTransform(formContent);
                            this.DrawForm(formContent, drawingContext);
                            break;
                        case PdfContentElementType.Shading:
                            var shadingContent = (PdfShadingContent)uncoveredContentElement;
                            pdfContentGroupContext.SetTransform(shadingContent);
                            this.DrawShading(shadingContent, drawingContext);
                            break;
                        case PdfContentElementType.Group:
                            var group = (PdfContentGroup)uncoveredContentElement;
                            pdfContentGroupContext.SetTransform(group);
                            this.DrawGroup(group, drawingContext);
                            break;
                        // Marked-content elements produce no output.
                        case PdfContentElementType.Mark:
                            break;
                    }
                }
            }
        }
        #endregion

        #region Drawing with DrawingContext

        /// <summary>
        /// Returns early without drawing when there is nothing to fill, stroke or clip. The glyph
        /// outline is built only when it must be stroked or used as a clip, and clipGeometry stays
        /// null otherwise.
        /// </summary>
        void DrawText(PdfTextContent textContent, DrawingContext drawingContext, out Geometry clipGeometry)
        {
            clipGeometry = null;
            Brush brush = this.context.GetBrush(textContent);
            // No pen is used when the format reports bold simulation.
            Pen pen = textContent.formatData.IsBoldSimulated ? null : this.context.GetPen(textContent);
            bool clipIsApplied = textContent.ClipIsApplied;
            if (brush != null || pen != null || clipIsApplied)
            {
                PdfTextFormatData fd = textContent.formatData.Text;
                // horizontalScaling folds the horizontal scale into the font size: size 12 with
                // scaling 1.0 gives 12.
                double fontSize = fd.Size, horizontalScaling = fontSize * fd.HorizontalScaling;
                double initialPositionAdjustment = textContent.encodedText.InitialPositionAdjustment;
                if (initialPositionAdjustment != 0)
                {
                    // The adjustment is in thousandths of text space and is negated: 250 at
                    // horizontalScaling 12 gives -250 / 1000 * 12 = -3 units.
                    initialPositionAdjustment = -initialPositionAdjustment / 1000 * horizontalScaling;
                }

                var transform = new PdfMatrix(horizontalScaling, 0, 0, fontSize, initialPositionAdjustment, fd.Rise);
                transform.Append(ref textContent.textTransform);
                // An oblique-simulated matrix loses its skew terms and keeps only scale and
                // offset.
                if (transform.IsObliqueSimulated)
                    transform = new PdfMatrix(transform.m11, 0, 0, transform.m22, transform.offsetX, transform.offsetY);
                PdfPoint points;
                // The matrix is split into a font size and a glyph origin; if that fails, nothing
                // is drawn and no clip is returned.
                if (!transform.DecomposeTextTransform(out fontSize, out points))
                    return;
                // The last argument is the ratio of the WPF em size to the nominal size: a
                // decomposed size of 24 with fd.Size 12 gives 32 / 12.
                GlyphRun gr = this.context.GlyphRunBuilder.CreateGlyphRun(textContent, pdfToWpfScale * fontSize, this.ConvertPoint(points), ConvertFontSize(fontSize) / Math.Abs(fd.Size));
                if (gr == null)
                    return;
                Geometry wpfGlyphRun = null;
                Transform transform2;
                using (this.PushTransform(drawingContext, ref transform, out transform2))
                {
                    if (brush != null)
                    {
                        drawingContext.DrawGlyphRun(brush, gr);
                    }

                    // The outline is wrapped with the pushed transform so it stays correct after
                    // the transform is popped, which is when the stroke and the caller's clip use
                    // it.
                    if (pen != null || clipIsApplied)
                    {
                        wpfGlyphRun = TransformGeometry(gr.BuildGeometry(), transform2);
                    }
                }

                if (pen != null)
                {
                    drawingContext.DrawGeometry(null, pen, wpfGlyphRun);
                }

                if (clipIsApplied)
                {
                    clipGeometry = wpfGlyphRun;
                }
            }
        }

        /// <summary>
        /// Builds the WPF geometry only when something is filled or stroked, and separately
        /// produces a clip geometry when the path sets one.
        /// </summary>
        void DrawPath(PdfPathContent pathContent, DrawingContext drawingContext, out Geometry clipGeometry)
        {
            Brush brush = this.context.GetBrush(pathContent);
            Pen pen = this.context.GetPen(pathContent);
            if (brush != null || pen != null)
            {
                var geometry = this.ConvertGeometry(pathContent.Subpaths, pathContent.FillRule, brush != null, pen != null);
                drawingContext.DrawGeometry(brush, pen, geometry);
                if (pathContent.ClipIsApplied)
                {
                    // The drawn geometry is reused as the clip only when it was built filled and
                    // with the same rule; otherwise a fill-only copy with the clip rule is built,
                    // because the clip area comes from the figure fill.
                    if (brush != null && pathContent.ClipRule == pathContent.FillRule)
                    {
                        clipGeometry = geometry;
                    }
                    else
                    {
                        clipGeometry = this.ConvertGeometry(pathContent.Subpaths, pathContent.ClipRule, true, false);
                    }
                }
                else
                {
                    clipGeometry = null;
                }
            }
            else
            {
                clipGeometry = pathContent.ClipIsApplied ? this.ConvertGeometry(pathContent.Subpaths, pathContent.ClipRule, true, false) : null;
            }
        }

        /// <summary>
        /// The bitmap is drawn into the unit-square rectangle, which the group context's pushed
        /// element transform sizes and places; a null source draws nothing.
        /// </summary>
        void DrawImage(PdfImageContent imageContent, DrawingContext drawingContext)
        {
            BitmapSource source = this.context.GetBitmapSource(imageContent);
            if (source == null)
                return;
            // PushOpacity skips the push when the opacity is exactly 1.
            using (PushOpacity(drawingContext, imageContent.FillOpacity))
            {
                drawingContext.DrawImage(source, this.BitmapSourceRect);
            }
        }

        /// <summary>
        /// Forms with no form object or an empty bounding box are skipped. Otherwise the form's
        /// matrix goes to DrawKey, and the key carries format data cached on the element.
        /// </summary>
        void DrawForm(PdfFormContent formContent, DrawingContext drawingContext)
        {
            PdfForm form = formContent.Form;
            if (form == null)
                return;
            if (form.BoundingBox.IsEmpty)
                return;
            using (PushOpacity(drawingContext, formContent.FillOpacity))
            {
                var matrix = form.Transform;
                this.DrawKey(new PdfContentKey(formContent.Form, PdfFormatHelper.GetCachedFormatData(formContent, ref formContent.formatData), formContent, false), ref matrix, drawingContext);
            }
        }

        void DrawShading(PdfShadingContent shadingContent, DrawingContext drawingContext)
        {
        }

        /// <summary>
        /// Pushes the key's transform, then either draws the cached DrawingImage scaled into the
        /// area's rectangle or draws the content offset by the distance from the current origin to
        /// the area's left-top. A content key drawn for itself gets its own origin, so that offset
        /// places it back in this coordinate system: an area left of 100 with origin X 0 becomes a
        /// WPF shift of 133.33.
        /// </summary>
        void DrawKey(PdfContentKey contentKey, ref PdfMatrix transform, DrawingContext drawingContext, bool drawToCurrentDrawingContext = false)
        {
            var area = (PdfRect)contentKey.Area;
            using (this.PushTransform(drawingContext, ref transform, out _))
            {
                // Image mode is not used when drawing to the current context, so the page entry
                // point always draws vector content.
                if (this.context.DrawFormAsImage && !drawToCurrentDrawingContext)
                {
                    var drawingImage = this.context.GetDrawingImage(contentKey);
                    Rect rect = this.ConvertRect(ref area);
                    drawingContext.DrawImage(drawingImage, rect);
                }
                else
                {
                    var fixTransform = PdfMatrix.CreateTranslation(area.Left - this.areaLeftTop.X, area.Top - this.areaLeftTop.Y);
                    using (this.PushTransform(drawingContext, ref fixTransform, out _))
                    {
                        if (drawToCurrentDrawingContext)
                            this.Draw(contentKey, drawingContext, false);
                        else
                            drawingContext.DrawDrawing(this.context.GetDrawingImage(contentKey).Drawing);
                    }
                }
            }
        }
        #endregion

        #region Convert

        static double ConvertFontSize(double value) => pdfToWpfScale * value;

        /// <summary>
        /// Non-positive PDF widths map to 1 instead of being scaled; positive ones scale, so 0.75
        /// pt becomes 1.0.
        /// </summary>
        internal static double ConvertPenThickness(double value)
        {
            if (value > 0)
            {
                return pdfToWpfScale * value;
            }

            return 1;
        }

        Point ConvertPoint(PdfPoint point)
        {
            point = this.pdfToWpfTransform.Transform(point);
            return new Point(point.X, point.Y);
        }

        /// <summary>
        /// The rectangle is transformed in place, so the caller's variable also ends up in WPF
        /// coordinates.
        /// </summary>
        Rect ConvertRect(ref PdfRect rect)
        {
            this.pdfToWpfTransform.Transform(ref rect);
            return new Rect(rect.Left, rect.Bottom, rect.Width, rect.Height);
        }

        /// <summary>
        /// Wraps a PDF-space matrix between wpfToPdfTransform and pdfToWpfTransform, so the result
        /// acts on WPF coordinates: a PDF translation of (10, 10) becomes about (13.33, -13.33).
        /// The transform is frozen so WPF can share it without change tracking.
        /// </summary>
        Transform ConvertTransform(ref PdfMatrix transform)
        {
            var wpfMatrix = this.wpfToPdfTransform;
            wpfMatrix.Append(ref transform);
            wpfMatrix.Append(ref this.pdfToWpfTransform);
            var result = new MatrixTransform(wpfMatrix.M11, wpfMatrix.M12, wpfMatrix.M21, wpfMatrix.M22, wpfMatrix.OffsetX, wpfMatrix.OffsetY);
            result.Freeze();
            return result;
        }

        RectangleGeometry ConvertRectGeometry(ref PdfRect rect)
        {
            var result = new RectangleGeometry(this.ConvertRect(ref rect));
            result.Freeze();
            return result;
        }

        RectangleGeometry ConvertRectangleGeometry(PdfRectangle rectangle)
        {
            var rect = (PdfRect)rectangle;
            return this.ConvertRectGeometry(ref rect);
        }

        /// <summary>
        /// Figures are filled only when isFilled is set and segments are stroked only when
        /// isStroked is set, so one path can yield a fill, stroke or clip geometry. Every point
        /// passes through the current origin, so the geometry is only valid under the state it was
        /// built in.
        /// </summary>
        Geometry ConvertGeometry(PdfSubpathCollection subpaths, PdfFillRule fillRule, bool isFilled, bool isStroked)
        {
            var geometry = new StreamGeometry();
            geometry.FillRule = fillRule == PdfFillRule.NonZero ? FillRule.Nonzero : FillRule.EvenOdd;
            var streamGeometry = geometry;
            using (StreamGeometryContext sgc = streamGeometry.Open())
            {
                for (int i = 0; i < subpaths.Count; i++)
                {
                    var subpath = subpaths[i];
                    sgc.BeginFigure(this.ConvertPoint(subpath.StartPoint), isFilled, subpath.IsClosed);
                    var segments = subpath.Segments;
                    for (int j = 0; j < segments.Count; j++)
                    {
                        var segment = segments[j];
                        if (segment.IsCurve)
                        {
                            sgc.BezierTo(this.ConvertPoint(segment.ControlPoint1), this.ConvertPoint(segment.ControlPoint2), this.ConvertPoint(segment.EndPoint), isStroked, false);
                        }
                        else
                        {
                            sgc.LineTo(this.ConvertPoint(segment.EndPoint), isStroked, false);
                        }
                    }
                }
            }

            streamGeometry.Freeze();
            return streamGeometry;
        }
        #endregion

        #region Transform and Clip

        State SaveState()
        {
            return new State(this.areaLeftTop, this.pdfToWpfTransform, this.wpfToPdfTransform, this.bitmapSourceRect);
        }

        /// <summary>
        /// Maps areaLeftTop to the WPF origin with the y axis flipped: with origin (0, 792), the
        /// PDF point (72, 720) goes to (96, 96).
        /// </summary>
        void SetState(PdfPoint areaLeftTop)
        {
            this.areaLeftTop = areaLeftTop;
            var matrix = new PdfMatrix(pdfToWpfScale, 0, 0, -pdfToWpfScale, -pdfToWpfScale * this.areaLeftTop.X, pdfToWpfScale * this.areaLeftTop.Y);
            this.pdfToWpfTransform = matrix;
            matrix.Invert();
            this.wpfToPdfTransform = matrix;
            this.bitmapSourceRect = Rect.Empty;
        }

        void RestoreState(ref State state)
        {
            this.areaLeftTop = state.areaLeftTop;
            this.pdfToWpfTransform = state.pdfToWpfTransform;
            this.wpfToPdfTransform = state.wpfToPdfTransform;
            this.bitmapSourceRect = state.bitmapSourceRect;
        }

        /// <summary>
        /// An identity matrix is not pushed; the default Popper then does nothing on dispose, and
        /// wpfTransform is null, which TransformGeometry treats as no transform.
        /// </summary>
        Popper PushTransform(DrawingContext drawingContext, ref PdfMatrix transform, out Transform wpfTransform)
        {
            if (transform.IsIdentity)
            {
                wpfTransform = null;
                return default;
            }
            else
            {
                var matrixTransform = this.ConvertTransform(ref transform);
                wpfTransform = matrixTransform;
                drawingContext.PushTransform(matrixTransform);
                return new Popper(drawingContext);
            }
        }

        Popper PushClip(DrawingContext drawingContext, Geometry clipGeometry)
        {
            if (clipGeometry == null)
                return default;
            drawingContext.PushClip(clipGeometry);
            return new Popper(drawingContext);
        }

        static Popper PushOpacity(DrawingContext drawingContext, double opacity)
        {
            if (opacity == 1)
                return default;
            drawingContext.PushOpacity(opacity);
            return new Popper(drawingContext);
        }

        /// <summary>
        /// Tracks one element transform, pushed above every clip the group has pushed, so changing
        /// the transform needs only one Pop and the pushed clips remain beneath it. Dispose pops
        /// the transform first and then pushClipCount clips.
        /// </summary>
        struct PdfContentGroupContext : IDisposable
        {
            readonly WpfRenderer transformConverter;
            readonly DrawingContext drawingContext;
            bool isTransformPushed;
            PdfMatrix pushedTransform;
            Transform pushedWpfTransform;
            int pushClipCount;

            internal PdfContentGroupContext(WpfRenderer transformConverter, DrawingContext drawingContext)
            {
                this.transformConverter = transformConverter;
                this.drawingContext = drawingContext;
                this.isTransformPushed = false;
                this.pushedTransform = default;
                this.pushedWpfTransform = null;
                this.pushClipCount = 0;
            }

            public void SetTransform(PdfVisualContentElement element)
            {
                if (this.isTransformPushed)
                {
                    // An equal matrix leaves the pushed transform in place; a changed one is
                    // popped and replaced, and an identity one is just popped.
                    if (!this.pushedTransform.Equals(ref element.transform))
                    {
                        this.drawingContext.Pop();
                        this.pushedTransform = element.transform;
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
            /// The transform is popped so the clip goes under it, and the clip is wrapped with that
            /// transform because its geometry is in the element's coordinates; the transform is
            /// then pushed again on top.
            /// </summary>
            public void PushClip(Geometry clipGeometry)
            {
                if (this.isTransformPushed)
                {
                    this.drawingContext.Pop();
                    this.drawingContext.PushClip(TransformGeometry(clipGeometry, this.pushedWpfTransform));
                    this.drawingContext.PushTransform(this.pushedWpfTransform);
                }
                else
                {
                    this.drawingContext.PushClip(clipGeometry);
                }

                this.pushClipCount++;
            }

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
        /// A default Popper holds no context and its Dispose does nothing, which lets the Push
        /// helpers return it when they pushed nothing.
        /// </summary>
        readonly struct Popper : IDisposable
        {
            readonly DrawingContext drawingContext;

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
        /// Snapshot of the four fields that SetState changes, taken by SaveState and written back
        /// by RestoreState.
        /// </summary>
        readonly struct State
        {
            internal readonly PdfPoint
                areaLeftTop;
            internal readonly PdfMatrix
                pdfToWpfTransform,
                wpfToPdfTransform;
            internal readonly Rect
                bitmapSourceRect;

            internal State(PdfPoint areaLeftTop, PdfMatrix pdfToWpfTransform, PdfMatrix wpfToPdfTransform, Rect bitmapSourceRect)
            {
                this.areaLeftTop = areaLeftTop;
                this.pdfToWpfTransform = pdfToWpfTransform;
                this.wpfToPdfTransform = wpfToPdfTransform;
                this.bitmapSourceRect = bitmapSourceRect;
            }
        }

        /// <summary>
        /// Expects at least one subpath. Returns true for several subpaths or any curve. A single
        /// straight-edged subpath clips only if a segment end point, or the start point of a closed
        /// subpath, is reported as contained by the bounds' lines; otherwise it returns false and
        /// no clip is pushed.
        /// </summary>
        static bool ShouldClip(PdfQuad bounds, IList<PdfSubpath> subpaths)
        {
            if (subpaths.Count > 1)
                return true;
            var subpath = subpaths[0];
            foreach (var e in subpath.Segments)
            {
                if (e.IsCurve)
                    return true;
            }

            var lines = bounds.GetLines();
            foreach (var e in subpath.Segments)
            {
                if (lines.Contains(e.EndPoint))
                    return true;
            }

            if (subpath.IsClosed && lines.Contains(subpath.StartPoint))
                return true;
            return false;
        }

        /// <summary>
        /// A non-null transform is applied by wrapping the geometry in a GeometryGroup instead of
        /// changing the given geometry, and the result is frozen either way.
        /// </summary>
        static Geometry TransformGeometry(Geometry geometry, Transform transform)
        {
            if (transform != null)
            {
                geometry = new GeometryGroup
                {
                    Children = { geometry },
                    Transform = transform,
                };
            }

            geometry.Freeze();
            return geometry;
        }
        #endregion
    }
}
