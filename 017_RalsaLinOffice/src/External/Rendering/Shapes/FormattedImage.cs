/*
 * Renders an image shape. It fills the shape's clip geometry and strokes its outline, then draws
 * the image clipped to that geometry and rotated or flipped the way the shape is. SVG data is
 * drawn through the current SVG document factory, either into an offscreen image source or
 * directly into the context. Every other format is drawn as a bitmap into Bounds.
 */
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.IO;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.Svg;

namespace External.Rendering.Shapes
{
    /// <summary>
    /// Represents the FormattedImage class.
    /// </summary>
    internal sealed class FormattedImage : FormattedShape<Image>
    {
        public FormattedImage(Image image)
            : base(image)
        {
            // The outline is stroked outside the image area, so the geometry grows by half the pen
            // width; the setter also clears any cached geometry.
            PenOutset = true;
        }

        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            // The fill uses the clip geometry and the outline uses the pen-inflated geometry. Both
            // are drawn before the image, which then covers the fill inside the clip.
            RenderGeometry(drawingContext, ClipGeometry, false, true);
            RenderGeometry(drawingContext, true, false);

            // This Push and the matching Pop below keep the clip and transform from affecting
            // later drawing.
            drawingContext.Push();

            drawingContext.IntersectClip(ClipGeometry);

            Matrix matrix = RotateFlipMatrix;
            if (!matrix.IsIdentity)
                drawingContext.PrependTransform(matrix);

            if (IsVectorImage(this.Drawing))
            {
                // Without a factory, an SVG image draws nothing beyond the fill and outline.
                if (SvgDocumentFactory.CurrentFactory != null)
                {
                    using (SvgDocument doc = SvgDocumentFactory.CurrentFactory.CreateDocument(this.Drawing.DataStream.AsSeekable()))
                    {
                        double width, height;
                        doc.GetSize(out width, out height);

                        IImageSource imageSource = drawingContext.GetImageSource(new Size(width, height));
                        if (imageSource != null)
                        {
                            using (DrawingContext iscContext = drawingContext.GetImageSourceDrawingContext(imageSource))
                            {
                                doc.Draw(iscContext, documentRenderer);
                            }

                            drawingContext.DrawImage(imageSource, this.Bounds);
                        }
                        else
                        {
                            // This fallback maps the SVG's natural size onto Bounds: a 100x50 SVG
                            // drawn into a 200x100 box at (10, 20) gets a scale of 2 and a
                            // translation of 10, 20.
                            matrix = new Matrix();
                            matrix.TranslatePrepend(this.Bounds.X, this.Bounds.Y);
                            matrix.ScalePrepend(this.Bounds.Width / width, this.Bounds.Height / height);
                            if (!matrix.IsIdentity)
                                drawingContext.PrependTransform(matrix);

                            doc.Draw(drawingContext, documentRenderer);
                        }
                    }
                }
            }
            else
            {
                drawingContext.DrawImage(this.Drawing, this.Bounds);
            }

            drawingContext.Pop();
        }

        /// <summary>
        /// Determines whether the image is a vector based image.
        /// </summary>
        private static bool IsVectorImage(Image image)
        {
            ImageFormat dataFormat = image.DataFormat;
            return dataFormat == ImageFormat.Svg;
        }
    }
}
