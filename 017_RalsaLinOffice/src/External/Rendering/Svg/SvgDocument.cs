/*
 * Abstract contract for a parsed SVG document: it can report its size, and draw itself either into
 * a GDI+ Graphics or into a DrawingContext. SvgDocumentFactory's helpers use GetSize and the
 * Graphics overload to rasterize or measure SVG data.
 */
using System;
using Image = System.Drawing.Image;
using Bitmap = System.Drawing.Bitmap;
using Graphics = System.Drawing.Graphics;
using ImageFormat = System.Drawing.Imaging.ImageFormat;
using ColorMatrix = System.Drawing.Imaging.ColorMatrix;
using ImageAttributes = System.Drawing.Imaging.ImageAttributes;
using ColorMatrixFlag = System.Drawing.Imaging.ColorMatrixFlag;
using ColorAdjustType = System.Drawing.Imaging.ColorAdjustType;
using Matrix = System.Drawing.Drawing2D.Matrix;
using GraphicsPath = System.Drawing.Drawing2D.GraphicsPath;
using Size = System.Drawing.Size;
using SizeF = System.Drawing.SizeF;
using Rectangle = System.Drawing.Rectangle;
using RectangleF = System.Drawing.RectangleF;
using Point = System.Drawing.Point;
using External.Rendering.DocumentObjectModel;

namespace External.Rendering.Svg
{
    /// <summary>
    /// An interface for an SVG parser.
    /// </summary>
    internal abstract class SvgDocument : IDisposable
    {
        /// <summary>
        /// Returns the overall size of the SVG document.
        /// </summary>
        public abstract void GetSize(out double width, out double height);

        /// <summary>
        /// Renders the SVG onto the image.
        /// </summary>
        public abstract void Draw(Graphics graphics);

        /// <summary>
        /// Draws through the document renderer's own drawing context, keeping vector output instead
        /// of a raster produced by the Graphics overload.
        /// </summary>
        public abstract void Draw(RalsaLin.Office.Drawing.DrawingContext drawingContext, DocumentRenderer documentRenderer);

        public abstract void Dispose();
    }
}
