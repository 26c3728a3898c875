/*
 * Abstract SVG document that reports its size, draws to GDI+ Graphics or a DrawingContext, and is
 * disposable.
 */
using System;
using RalsaLin.Drawing;
using DrawingGraphics = System.Drawing.Graphics;

namespace External.Rendering.Svg
{
    internal abstract class SvgDocument : IDisposable
    {
        public abstract void GetSize(out double width, out double height);
        public abstract void Draw(DrawingGraphics graphics);
        public abstract void Draw(DrawingContext drawingContext, DocumentRenderer documentRenderer);
        public abstract void Dispose();
    }
}
