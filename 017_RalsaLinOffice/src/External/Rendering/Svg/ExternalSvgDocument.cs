/*
 * Adapts a parsed SVG document to the renderer's SvgDocument contract. Size is read once from the
 * parser and cached. Drawing goes either straight to a GDI+ Graphics, or through a nested renderer
 * that translates the parser's GDI+ calls into DrawingContext operations. The nested renderer
 * forwards transforms and clips to the context. It turns pens and brushes into the context's own
 * pen and colour types, and re-encodes bitmaps as PNG image objects. The latest prepended matrix
 * is kept so that image sizes can follow a pure scale; Push and Pop clear it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Image = System.Drawing.Image;
using Bitmap = System.Drawing.Bitmap;
using Brush = System.Drawing.Brush;
using Graphics = System.Drawing.Graphics;
using GraphicsUnit = System.Drawing.GraphicsUnit;
using Point = System.Drawing.Point;
using Rectangle = System.Drawing.Rectangle;
using RectangleF = System.Drawing.RectangleF;
using SizeF = System.Drawing.SizeF;
using ImageAttributes = System.Drawing.Imaging.ImageAttributes;
using ColorMatrix = System.Drawing.Imaging.ColorMatrix;
using ColorMatrixFlag = System.Drawing.Imaging.ColorMatrixFlag;
using ColorAdjustType = System.Drawing.Imaging.ColorAdjustType;
using Color = RalsaLin.Office.Drawing.Color;
using Matrix = RalsaLin.Office.Drawing.Matrix;
using Path = RalsaLin.Office.Drawing.Path;
using Pen = RalsaLin.Office.Drawing.Pen;
using Size = RalsaLin.Office.Drawing.Size;
using RalsaLin.Office.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing;
using RalsaLin.Office;
using External.Svg;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel;
namespace External.Rendering.Svg
{
    internal sealed partial class ExternalSvgDocument : SvgDocument
    {
        private readonly External.Svg.SvgDocument document;
        /// <summary>
        /// Null until GetSize first runs; later calls reuse the dimensions without asking the
        /// parser again.
        /// </summary>
        private SizeF? size;

        internal ExternalSvgDocument(External.Svg.SvgDocument document)
        {
            this.document = document;
        }

        public override void GetSize(out double width, out double height)
        {
            if (!this.size.HasValue)
            {
                this.size = this.document.GetDimensions();
            }

            SizeF size = this.size.Value;
            width = size.Width;
            height = size.Height;
        }

        public override void Draw(Graphics graphics)
        {
            this.document.Draw(graphics);
        }

        public override void Draw(DrawingContext drawingContext, DocumentRenderer documentRenderer)
        {
            // The surrounding Push and Pop keep transforms and clips that the renderer applies
            // from leaking into the caller's drawing state.
            drawingContext.Push();
            using var renderer = new SvgDocumentRenderer(drawingContext, documentRenderer);
            this.document.Draw(renderer);
            drawingContext.Pop();
        }

        public override void Dispose()
        {
        }

        private sealed partial class SvgDocumentRenderer : ISvgRenderer, IDisposable
        {
            private readonly DrawingContext drawingContext;

            private readonly DocumentRenderer documentRenderer;

            /// <summary>
            /// Holds the matrix from the most recent TransformPrepend. It is undefined after
            /// construction and after each Push or Pop, and DrawImageInternal reads it to scale the
            /// image size.
            /// </summary>
            private Defined<Matrix> imageTransform;

            /// <summary>
            /// The parser pushes and pops bounding elements here; GetBoundable returns null when
            /// the stack is empty, while PopBoundable on an empty stack throws as Stack.Pop does.
            /// </summary>
            private readonly Stack<ISvgBoundable> boundables = new Stack<ISvgBoundable>();

            public SvgDocumentRenderer(DrawingContext drawingContext, DocumentRenderer documentRenderer)
            {
                this.drawingContext = drawingContext;
                this.documentRenderer = documentRenderer;
            }

            #region ISvgRenderer Members
            public System.Drawing.Drawing2D.SmoothingMode SmoothingMode
            {
                get; set;
            }
            
            public void DrawImage(Image image, RectangleF destRect, RectangleF srcRect, GraphicsUnit graphicsUnit)
            {
                int width = (int)srcRect.Width;
                int height = (int)srcRect.Height;
                // A source rectangle covering the whole image is drawn as is. Anything else is
                // first cropped into a new bitmap whose size is the source width and height
                // truncated to integers.
                if (srcRect.X == 0 && srcRect.Y == 0 && width == image.Width && height == image.Height)
                {
                    this.DrawImageInternal(image, destRect);
                }
                else
                {
                    using (Bitmap bitmap = new Bitmap(width, height))
                    {
                        using (Graphics graphics = Graphics.FromImage(bitmap))
                        {
                            graphics.DrawImage(image, new RectangleF(0, 0, bitmap.Width, bitmap.Height), srcRect, graphicsUnit);
                        }
                        this.DrawImageInternal(bitmap, destRect);
                    }
                }
            }

            public void DrawImage(Image image, RectangleF destRect, RectangleF srcRect, GraphicsUnit graphicsUnit, float opacity)
            {
                int width = (int)srcRect.Width;
                int height = (int)srcRect.Height;
                // With opacity below 1 the image is always redrawn, even when the whole image is
                // used, because fading requires a new bitmap.
                if (srcRect.X == 0 && srcRect.Y == 0 && width == image.Width && height == image.Height && opacity == 1)
                {
                    this.DrawImageInternal(image, destRect);
                }
                else
                {
                    using (Bitmap bitmap = new Bitmap(width, height))
                    {
                        using (ImageAttributes imageAttributes = new ImageAttributes())
                        {
                            // Matrix33 scales the alpha channel, so an opacity of 0.5 halves each
                            // pixel's alpha in the copy.
                            ColorMatrix matrix = new ColorMatrix { Matrix33 = opacity };
                            imageAttributes.SetColorMatrix(matrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
                            using (Graphics graphics = Graphics.FromImage(bitmap))
                            {
                                graphics.SmoothingMode = SmoothingMode.AntiAlias;
                                graphics.DrawImage(image, new Rectangle(0, 0, bitmap.Width, bitmap.Height), srcRect.X, srcRect.Y, srcRect.Width, srcRect.Height, graphicsUnit, imageAttributes);
                            }
                            this.DrawImageInternal(bitmap, destRect);
                        }
                    }
                }
            }

            public void DrawImageUnscaled(Image image, Point location)
            {
                // The unscaled draw uses the image's own pixel size as the destination rectangle.
                DrawImageInternal(image, new RectangleF(location, image.Size));
            }

            public void DrawPath(System.Drawing.Pen pen, GraphicsPath path)
            {
                Path drawingPath = (Path)path;
                Pen drawingPen = Pen.FromGdiPlusPen(pen, drawingPath);
                // The path is cast to the drawing Path type and the pen converted with it; an
                // empty converted pen draws nothing.
                if (!drawingPen.IsEmpty)
                {
                    this.drawingContext.DrawPath(Color.Empty, drawingPen, drawingPath);
                }
            }

            public void FillPath(Brush brush, GraphicsPath path)
            {
                Path drawingPath = (Path)path;
                Color drawingColor = Color.FromGdiBrush(brush, drawingPath);
                // Fills with the converted brush colour and an empty pen; an empty colour skips
                // the fill.
                if (!drawingColor.IsEmpty)
                {
                    this.drawingContext.DrawPath(drawingColor, Pen.Empty, drawingPath);
                }
            }

            public void IntersectClip(RectangleF rectangle)
            {
                this.drawingContext.IntersectClip(rectangle);
            }

            public void IntersectClip(GraphicsPath path)
            {
                this.drawingContext.IntersectClip(path);
            }

            public void TransformPrepend(System.Drawing.Drawing2D.Matrix transform)
            {
                Matrix drawingMatrix = transform;
                drawingContext.PrependTransform(drawingMatrix);
                // Only this overload records the matrix; translate, rotate and scale prepends
                // change the context but leave imageTransform untouched.
                this.imageTransform = drawingMatrix;
            }

            public void TranslatePrepend(float dx, float dy)
            {
                using (var transform = new System.Drawing.Drawing2D.Matrix())
                {
                    transform.Translate(dx, dy);
                    drawingContext.PrependTransform(transform);
                }
            }

            public void RotatePrepend(float fAngle)
            {
                using (var transform = new System.Drawing.Drawing2D.Matrix())
                {
                    transform.Rotate(fAngle);
                    drawingContext.PrependTransform(transform);
                }
            }

            public void ScalePrepend(float sx, float sy)
            {
                using (var transform = new System.Drawing.Drawing2D.Matrix())
                {
                    transform.Scale(sx, sy);
                    drawingContext.PrependTransform(transform);
                }
            }

            public ISvgBoundable PopBoundable()
            {
                return boundables.Pop();
            }

            public ISvgBoundable GetBoundable()
            {
                // Peek is guarded so that an empty stack yields null instead of throwing.
                return boundables.Count > 0 ? boundables.Peek() : null;
            }

            public void SetBoundable(ISvgBoundable boundable)
            {
                boundables.Push(boundable);
            }
            #endregion


            public void Push()
            {
                drawingContext.Push();
                // Resetting the stored matrix on both Push and Pop means an image drawn after a
                // state change never uses a scale recorded in another state.
                this.imageTransform = default;
            }

            public void Pop()
            {
                drawingContext.Pop();
                this.imageTransform = default;
            }

            public void Dispose()
            {
            }

            private void DrawImageInternal(Image image, RectangleF rectangle)
            {
                using MemoryStream imageStream = new MemoryStream();
                // Every image is re-encoded as PNG and rewound, so the image object always
                // receives PNG data from its start.
                image.Save(imageStream, System.Drawing.Imaging.ImageFormat.Png);
                imageStream.Seek(0, SeekOrigin.Begin);
                Size size = (Size)(SizeF)image.Size;
                if (this.imageTransform.IsDefined)
                {
                    Matrix matrix = this.imageTransform.Value;
                    // The size is scaled only when the matrix has no rotation or skew terms. For a
                    // 100x50 image with M11 = 2 and M22 = 0.5, the size becomes 200x25; otherwise
                    // the pixel size is kept.
                    if (matrix.M12 == 0 && matrix.M21 == 0)
                    {
                        size = new Size(matrix.M11 * size.Width, matrix.M22 * size.Height);
                    }
                }

                External.Rendering.DocumentObjectModel.Shapes.Image drawingImage = new External.Rendering.DocumentObjectModel.Shapes.Image
                {
                    DataKey = imageStream,
                    DataFormat = RalsaLin.Office.Drawing.Imaging.ImageFormat.Png,
                    DataStream = imageStream,
                    Dpi = 0,
                    Data = imageStream,
                    Size = size,
                };

                // The image is added to the renderer's size cache before it is drawn.
                this.documentRenderer.ImageMaxSizeCache.Add(drawingImage);
                this.drawingContext.DrawImage(drawingImage, rectangle);
            }
        }
    }
}
