/*
 * Adapts a document parsed by the Svg library to the program's SvgDocument abstraction. Drawing to
 * a GDI+ Graphics is passed straight to the library. Drawing to a DrawingContext goes through the
 * nested SvgDocumentRenderer, which implements ISvgRenderer by turning paths, fills, clips,
 * transforms and images into DrawingContext calls. The matrix last set by TransformPrepend is kept
 * so that images under a pure scale get a matching logical size. That matrix is cleared on every
 * push and pop of the drawing state.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using Svg;
using Drawing = RalsaLin.Drawing;
using Drawing2D = System.Drawing.Drawing2D;

namespace External.Rendering.Svg
{
    internal sealed class ExternalSvgDocument : SvgDocument
    {
        /// <summary>
        /// Parsed library document that every size and draw call delegates to.
        /// </summary>
        private readonly global::Svg.SvgDocument document;

        internal ExternalSvgDocument(global::Svg.SvgDocument document)
        {
            this.document = document;
        }

        /// <summary>
        /// Cached dimensions, null until the first GetSize call.
        /// </summary>
        private SizeF? size;

        public override void GetSize(out double width, out double height)
        {
            if (size == null)
            {
                // GetDimensions runs once per instance; later calls reuse the cached value.
                size = this.document.GetDimensions();
            }

            SizeF value = size.Value;

            width = value.Width;
            height = value.Height;
        }

        public override void Draw(System.Drawing.Graphics graphics)
        {
            this.document.Draw(graphics);
        }

        public override void Draw(Drawing::DrawingContext drawingContext, DocumentRenderer documentRenderer)
        {
            // The outer Push, and the Pop after the SVG has drawn, bracket every transform and
            // clip the SVG applies, so none of them remains on the caller's context.
            drawingContext.Push();

            using (SvgDocumentRenderer renderer = new SvgDocumentRenderer(drawingContext, documentRenderer))
            {
                this.document.Draw(renderer);
                drawingContext.Pop();
            }
        }

        public override void Dispose()
        {
        }

        /// <summary>
        /// Translates the Svg library's rendering calls into calls on the program's DrawingContext,
        /// and registers raster images with the document renderer's image cache.
        /// </summary>
        private sealed class SvgDocumentRenderer : ISvgRenderer, IDisposable
        {
            private readonly Drawing::DrawingContext drawingContext;
            private readonly DocumentRenderer documentRenderer;
            /// <summary>
            /// Last matrix passed to TransformPrepend; reset to undefined on every Push and Pop,
            /// and read by DrawImageInternal to size images.
            /// </summary>
            private RalsaLin.Defined<Drawing::Matrix> imageTransform;
            /// <summary>
            /// Bounding elements the Svg library pushes and pops while it draws nested content.
            /// </summary>
            private readonly Stack<ISvgBoundable> boundables = new Stack<ISvgBoundable>();

            public SvgDocumentRenderer(Drawing::DrawingContext drawingContext, DocumentRenderer documentRenderer)
            {
                this.drawingContext = drawingContext;
                this.documentRenderer = documentRenderer;
            }

            public float DpiY
            {
                get { throw new NotImplementedException(); }
            }

            public System.Drawing.Drawing2D.SmoothingMode SmoothingMode { get; set; }

            /// <summary>
            /// Draws the image directly when srcRect covers all of it. Otherwise it first copies
            /// the srcRect part into a bitmap of that size. Example: for a 200x100 image, srcRect
            /// (0,0,200,100) is drawn as is, while (50,0,100,100) is copied into a 100x100 bitmap.
            /// </summary>
            public void DrawImage(System.Drawing.Image image, RectangleF destRect, RectangleF srcRect, GraphicsUnit graphicsUnit)
            {
                // The source size is truncated to whole pixels, so 99.8 becomes 99.
                int imageWidth = (int)srcRect.Width;
                int imageHeight = (int)srcRect.Height;

                if (srcRect.X == 0 && srcRect.Y == 0 && imageWidth == image.Width && imageHeight == image.Height)
                {
                    DrawImageInternal(image, destRect);
                    return;
                }

                using (System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(imageWidth, imageHeight))
                {
                    using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(bitmap))
                    {
                        graphics.DrawImage(image, new RectangleF(0, 0, bitmap.Width, bitmap.Height), srcRect, graphicsUnit);
                    }
                    DrawImageInternal(bitmap, destRect);
                }
            }

            public void DrawImage(System.Drawing.Image image, RectangleF destRect, RectangleF srcRect, GraphicsUnit graphicsUnit, float opacity)
            {
                int imageWidth = (int)srcRect.Width;
                int imageHeight = (int)srcRect.Height;

                // The direct path is taken only for a full source rect at opacity exactly 1; any
                // other opacity forces a copy with the alpha scaled.
                if (srcRect.X == 0 && srcRect.Y == 0 && imageWidth == image.Width && imageHeight == image.Height && opacity == 1)
                {
                    DrawImageInternal(image, destRect);
                }
                else
                {
                    using (System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(imageWidth, imageHeight))
                    {
                        using (ImageAttributes imageAttributes = new ImageAttributes())
                        {
                            // Matrix33 scales the alpha channel, so an opacity of 0.5 halves the
                            // alpha of every pixel copied into the bitmap.
                            System.Drawing.Imaging.ColorMatrix colorMatrix = new System.Drawing.Imaging.ColorMatrix
                            {
                                Matrix33 = opacity
                            };
                            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

                            using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(bitmap))
                            {
                                graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                                graphics.DrawImage(image, new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height), srcRect.X, srcRect.Y, srcRect.Width, srcRect.Height, graphicsUnit, imageAttributes);
                            }
                            DrawImageInternal(bitmap, destRect);
                        }
                    }
                }
            }

            public void DrawImageUnscaled(System.Drawing.Image image, Point location)
            {
                // The destination takes the image's own pixel size, so no scaling is applied.
                DrawImageInternal(image, new RectangleF(location, image.Size));
            }

            public void DrawPath(Pen pen, GraphicsPath path)
            {
                // Relies on the implicit conversion from a GDI+ GraphicsPath to the drawing
                // library's Path.
                Drawing::Path transformedPath = path;
                // The pen is converted with the path, and an empty result means nothing is
                // stroked.
                Drawing::Pen transformedPen = Drawing::Pen.FromGdiPlusPen(pen, transformedPath);
                if (!transformedPen.IsEmpty)
                {
                    // An empty fill colour makes this call stroke only.
                    drawingContext.DrawPath(Drawing::Color.Empty, transformedPen, transformedPath);
                }
            }

            public void FillPath(System.Drawing.Brush brush, GraphicsPath path)
            {
                Drawing::Path transformedPath = path;
                // An empty colour from the brush conversion skips the call; Pen.Empty makes the
                // call fill only.
                Drawing::Color transformedColor = Drawing::Color.FromGdiBrush(brush, transformedPath);
                if (!transformedColor.IsEmpty)
                {
                    drawingContext.DrawPath(transformedColor, Drawing::Pen.Empty, transformedPath);
                }
            }

            public void IntersectClip(RectangleF rectangle)
            {
                drawingContext.IntersectClip(rectangle);
            }

            public void IntersectClip(GraphicsPath path)
            {
                drawingContext.IntersectClip(path);
            }

            /// <summary>
            /// Besides prepending the matrix, it records the matrix so that images drawn next can
            /// take its scale into account.
            /// </summary>
            public void TransformPrepend(Drawing2D.Matrix transform)
            {
                Drawing::Matrix matrix = transform;
                drawingContext.PrependTransform(matrix);
                this.imageTransform = matrix;
            }

            /// <summary>
            /// Translation, rotation and scaling prepend a temporary GDI+ matrix but leave
            /// imageTransform unchanged.
            /// </summary>
            public void TranslatePrepend(float dx, float dy)
            {
                using (Drawing2D::Matrix transform = new Drawing2D::Matrix())
                {
                    transform.Translate(dx, dy);
                    drawingContext.PrependTransform(transform);
                }
            }

            public void RotatePrepend(float fAngle)
            {
                using (Drawing2D::Matrix transform = new Drawing2D::Matrix())
                {
                    transform.Rotate(fAngle);
                    drawingContext.PrependTransform(transform);
                }
            }

            public void ScalePrepend(float sx, float sy)
            {
                using (Drawing2D::Matrix transform = new Drawing2D::Matrix())
                {
                    transform.Scale(sx, sy);
                    drawingContext.PrependTransform(transform);
                }
            }

            public ISvgBoundable PopBoundable()
            {
                // Stack.Pop throws when empty, whereas GetBoundable returns null in that case.
                return boundables.Pop();
            }

            public ISvgBoundable GetBoundable()
            {
                return boundables.Count > 0 ? boundables.Peek() : null;
            }

            public void SetBoundable(ISvgBoundable boundable)
            {
                boundables.Push(boundable);
            }

            public void Push()
            {
                drawingContext.Push();
                // Any new state level drops the recorded image matrix, so a scale is used only
                // within the level where it was set.
                this.imageTransform = default(RalsaLin.Defined<Drawing::Matrix>);
            }

            public void Pop()
            {
                drawingContext.Pop();
                this.imageTransform = default(RalsaLin.Defined<Drawing::Matrix>);
            }

            public void Dispose()
            {
            }

            // The SVG package saves the state by reading Transform and the clip, and restores it by
            // setting them back; here reading the transform pushes the drawing state and setting
            // it pops that state again (the clip is part of it).
            public Drawing2D::Matrix Transform
            {
                // Every read must be matched by exactly one write, or the DrawingContext push and
                // pop stack is left unbalanced; the returned identity matrix carries no
                // information.
                get
                {
                    Push();
                    return new Drawing2D::Matrix();
                }
                set => Pop();
            }

            /// <summary>
            /// No clip is reported and setting one does nothing, because the clip is restored by
            /// the pop in the Transform setter.
            /// </summary>
            public Region GetClip() => null;

            public void SetClip(Region region, CombineMode combineMode = CombineMode.Replace)
            {
            }

            /// <summary>
            /// The order argument is ignored; these always prepend.
            /// </summary>
            public void TranslateTransform(float dx, float dy, MatrixOrder order = MatrixOrder.Prepend) => TranslatePrepend(dx, dy);

            public void RotateTransform(float fAngle, MatrixOrder order = MatrixOrder.Prepend) => RotatePrepend(fAngle);

            public void ScaleTransform(float sx, float sy, MatrixOrder order = MatrixOrder.Prepend) => ScalePrepend(sx, sy);

            /// <summary>
            /// Encodes the image as PNG into memory and wraps it in a document Image, using the
            /// stream as key, data and data stream. The Image is registered in the renderer's
            /// ImageMaxSizeCache and then drawn into the given rectangle.
            /// </summary>
            private void DrawImageInternal(System.Drawing.Image image, RectangleF rectangle)
            {
                using (MemoryStream stream = new MemoryStream())
                {
                    image.Save(stream, ImageFormat.Png);
                    stream.Seek(0, SeekOrigin.Begin);

                    // The logical size starts as the image's pixel size.
                    Drawing::Size size = (Drawing::Size)(SizeF)image.Size;

                    Drawing::Matrix transform;
                    // Only an axis-aligned matrix is applied, with no rotation or shear terms.
                    // Example: a 100x50 image with M11 = 2 and M22 = 0.5 becomes 200x25.
                    if (imageTransform.IsDefined && (transform = imageTransform.Value).M12 == 0 && transform.M21 == 0)
                    {
                        size = new Drawing::Size(transform.M11 * size.Width, transform.M22 * size.Height);
                    }

                    External.Rendering.DocumentObjectModel.Shapes.Image img = new External.Rendering.DocumentObjectModel.Shapes.Image
                    {
                        DataKey = stream,
                        DataFormat = Drawing::Imaging.ImageFormat.Png,
                        DataStream = stream,
                        Dpi = 0,
                        Data = stream,
                        Size = size
                    };

                    documentRenderer.ImageMaxSizeCache.Add(img);

                    drawingContext.DrawImage(img, rectangle);
                }
            }
        }
    }
}
