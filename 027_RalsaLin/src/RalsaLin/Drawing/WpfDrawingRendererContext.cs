/*
 * Creates WPF drawing contexts for this renderer and converts its colours, pens and bitmaps into
 * WPF brushes, pens and image sources. Each conversion is cached by its source value, and the pen
 * conversion reuses the brush cache. Entries stay for the life of this context, so repeated draws
 * with equal colours or pens share one WPF object.
 */
using RalsaLin.Drawing.Imaging;
using System.Collections.Generic;
using RalsaLin.Drawing.Text;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Renders a drawing on a WPF drawing context.
    /// </summary>
    internal sealed class WpfDrawingRendererContext : DrawingRendererContext
    {
        /// <summary>
        /// Keyed by colour value, so equal colours share one brush. Nothing removes entries.
        /// </summary>
        readonly Dictionary<Color, System.Windows.Media.Brush> brushCache = new Dictionary<Color, System.Windows.Media.Brush>();

        readonly Dictionary<Pen, System.Windows.Media.Pen> penCache = new Dictionary<Pen, System.Windows.Media.Pen>();

        readonly Dictionary<Bitmap, System.Windows.Media.ImageSource> imageCache = new Dictionary<Bitmap, System.Windows.Media.ImageSource>();

        public WpfDrawingRendererContext(
            BitmapCache bitmapCache,
            bool renderContentOnly = false,
            bool renderDefaultBackground = false,
            bool isDrawingCentered = false)
            : base(bitmapCache, renderContentOnly, renderDefaultBackground, isDrawingCentered)
        {
        }

        public override DrawingContext CreateDrawingContext(object targetSurface)
        {
            System.Windows.Media.DrawingContext drawingContext = targetSurface as System.Windows.Media.DrawingContext;
            // Only a WPF DrawingContext can be wrapped. Any other surface object gives null.
            if (drawingContext != null)
            {
                return new WpfDrawingContext(drawingContext, this);
            }
            return null;
        }

        public System.Windows.Media.Brush GetBrush(Color value)
        {
            // An empty colour maps to null, which WPF treats as "no fill". Such a colour is never
            // cached.
            if (value.IsEmpty)
                return null;// Transparent

            System.Windows.Media.Brush b;
            if (!brushCache.TryGetValue(value, out b))
                brushCache.Add(value, b = (System.Windows.Media.Brush)value);

            return b;
        }

        public System.Windows.Media.Pen GetPen(Pen value)
        {
            if (value.IsEmpty)
                return null;

            System.Windows.Media.Pen p;
            if (!penCache.TryGetValue(value, out p))
                penCache.Add(value, p = value.ToWpf(GetBrush(value.Color)));

            return p;
        }

        /// <returns>The cached WPF image source, or <c>null</c>.</returns>
        public System.Windows.Media.ImageSource GetImageSource(IImageSource value)
        {
            IBitmapSource bitmapSource = value as IBitmapSource;
            if (bitmapSource != null)
            {
                // The bitmap is resolved through the base class's BitmapCache. Sources that are
                // not bitmaps, or that it cannot resolve, return null.
                Bitmap bitmap = BitmapCache[bitmapSource];
                if (bitmap != null)
                {
                    System.Windows.Media.ImageSource v;
                    if (!imageCache.TryGetValue(bitmap, out v))
                        imageCache.Add(bitmap, v = bitmap.GetWpf());

                    return v;
                }
            }
            return null;
        }
    }
}
