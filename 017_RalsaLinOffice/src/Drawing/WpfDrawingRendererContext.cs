/*
 * Creates WpfDrawingContext instances for WPF drawing surfaces and serves them brushes, pens and
 * image sources. Each converted value is cached per color, pen or bitmap, so repeated draws reuse
 * one WPF object. The caches live as long as this renderer context and are never cleared.
 */
using RalsaLin.Office.Drawing.Imaging;
using System.Collections.Generic;
using System.Windows.Media;

namespace RalsaLin.Office.Drawing
{
    internal sealed class WpfDrawingRendererContext : DrawingRendererContext
    {
        private readonly Dictionary<Color, Brush> brushCache = new Dictionary<Color, Brush>();
        private readonly Dictionary<Pen, System.Windows.Media.Pen> penCache = new Dictionary<Pen, System.Windows.Media.Pen>();
        private readonly Dictionary<Bitmap, ImageSource> imageCache = new Dictionary<Bitmap, ImageSource>();

        public WpfDrawingRendererContext(BitmapCache bitmapCache, bool renderContentOnly = false, bool renderDefaultBackground = false, bool isDrawingCentered = false) : base(bitmapCache, renderContentOnly, renderDefaultBackground, isDrawingCentered)
        {
        }

        public override DrawingContext CreateDrawingContext(object targetSurface)
        {
            // Any surface that is not a WPF DrawingContext yields null.
            var wpfContext = targetSurface as System.Windows.Media.DrawingContext;
            if (wpfContext != null)
            {
                return new WpfDrawingContext(wpfContext, this);
            }

            return null;
        }

        public Brush GetBrush(Color value)
        {
            // An empty color yields a null brush, meaning no fill, and is not cached.
            if (value.IsEmpty) return null;
            if (!brushCache.TryGetValue(value, out var brush))
            {
                brushCache.Add(value, brush = (Brush)value);
            }
            return brush;
        }

        public System.Windows.Media.Pen GetPen(Pen value)
        {
            // An empty pen yields null, meaning no outline.
            if (value.IsEmpty) return null;
            if (!penCache.TryGetValue(value, out var pen))
            {
                // The pen's brush comes from GetBrush, so a pen and a fill of the same color share
                // one brush.
                penCache.Add(value, pen = value.ToWpf(GetBrush(value.Color)));
            }
            return pen;
        }

        public ImageSource GetImageSource(IImageSource value)
        {
            var bitmapSource = value as IBitmapSource;
            if (bitmapSource != null)
            {
                // Only IBitmapSource values found in BitmapCache produce an image. Each bitmap is
                // converted once and the result reused.
                var bitmap = BitmapCache[bitmapSource];
                if (bitmap != null)
                {
                    if (!imageCache.TryGetValue(bitmap, out var imageSource))
                    {
                        imageCache.Add(bitmap, imageSource = bitmap.GetWpf());
                    }
                    return imageSource;
                }
            }
            return null;
        }
    }
}
