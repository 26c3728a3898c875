/*
 * Renders an image shape. The shape's fill and outline are drawn first, then the image is drawn
 * clipped to the clip geometry and under the rotate/flip matrix. Bitmap data is drawn straight
 * into the bounds. SVG data is opened through the current SVG document factory and drawn one of
 * two ways: into an image source of the SVG's own size, which is then drawn into the bounds, or
 * directly into the context under a scale that maps the SVG size onto the bounds. Formatting does
 * nothing for images.
 */
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.Svg;
using RalsaLin.IO;
using External.Rendering;
using Image = External.Rendering.DocumentObjectModel.Shapes.Image;

namespace External.Rendering.Shapes
{
    internal sealed class FormattedImage : FormattedShape<Image>
    {
        public FormattedImage(Image image)
            : base(image)
        {
            // Setting PenOutset also resets the cached geometry, so the outline path is built on a
            // rect inflated by half the pen width.
            this.PenOutset = true;
        }
        
        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            // nop
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            // Fill only, on the clip geometry with plain bounds; the next call strokes the outset
            // geometry without fill.
            this.RenderGeometry(drawingContext, this.ClipGeometry, false, true);
            this.RenderGeometry(drawingContext, true, false);
            // This Push is matched by the Pop at the end, which drops the clip and every transform
            // prepended below, including the SVG scaling one.
            drawingContext.Push();
            drawingContext.IntersectClip(this.ClipGeometry);
            Matrix rotateFlipMatrix = this.RotateFlipMatrix;
            if (!rotateFlipMatrix.IsIdentity)
            {
                drawingContext.PrependTransform(rotateFlipMatrix);
            }

            if (IsVectorImage(this.Drawing))
            {
                // When no factory is set, an SVG image draws nothing beyond its fill and outline.
                if (SvgDocumentFactory.CurrentFactory != null)
                {
                    using (SvgDocument svgDocument = SvgDocumentFactory.CurrentFactory.CreateDocument(this.Drawing.DataStream.AsSeekable()))
                    {
                        double width, height;
                        svgDocument.GetSize(out width, out height);

                        IImageSource imageSource = drawingContext.GetImageSource(new Size(width, height));

                        if (imageSource != null)
                        {
                            using (DrawingContext imageSourceDrawingContext = drawingContext.GetImageSourceDrawingContext(imageSource))
                                svgDocument.Draw(imageSourceDrawingContext, documentRenderer);

                            drawingContext.DrawImage(imageSource, this.Bounds);
                        }
                        else
                        {
                            // Fallback when no image source is available: the matrix maps SVG
                            // units onto the bounds. For example, bounds of 200x100 at (10,20)
                            // with an SVG of 100x50 give a scale of 2 and a translation of
                            // (10,20).
                            rotateFlipMatrix = new Matrix();
                            rotateFlipMatrix.TranslatePrepend(this.Bounds.X, this.Bounds.Y);
                            rotateFlipMatrix.ScalePrepend(this.Bounds.Width / width, this.Bounds.Height / height);

                            if (!rotateFlipMatrix.IsIdentity)
                            {
                                drawingContext.PrependTransform(rotateFlipMatrix);
                            }

                            svgDocument.Draw(drawingContext, documentRenderer);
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

        private static bool IsVectorImage(Image image)
        {
            return image.DataFormat == ImageFormat.Svg;
        }
    }
}
