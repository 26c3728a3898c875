// Used by BitmapCache's users: the PDF and WPF drawing contexts, the PDF image table.
using System.IO;

namespace RalsaLin.Drawing.Imaging
{
    /// <summary>
    /// A picture made ready for output: its encoded bytes after crop, tone and transparency were
    /// applied, its size in points, and the title and description it carries.
    /// </summary>
    internal sealed class Bitmap : Image
    {
        // Held untyped so that the class loads where WPF is not there (the PDF writer under Mono).
        private object wpf;

        public Bitmap(byte[] rawData, double pointWidth, double pointHeight, string title, string description, bool interpolate)
        {
            RawData = rawData;
            PointWidth = pointWidth;
            PointHeight = pointHeight;
            Title = title;
            Description = description;
            Interpolate = interpolate;
        }

        public byte[] RawData { get; }

        public override double PointWidth { get; }

        public override double PointHeight { get; }

        public string Title { get; }

        public string Description { get; }

        /// <summary>Whether the picture is smoothed when scaled (its source is not a pixel-exact image).</summary>
        public bool Interpolate { get; }

        /// <summary>The picture decoded by WPF, made once.</summary>
        public System.Windows.Media.ImageSource GetWpf()
        {
            if (wpf == null)
            {
                var image = new System.Windows.Media.Imaging.BitmapImage();
                image.BeginInit();
                image.CacheOption = System.Windows.Media.Imaging.BitmapCacheOption.OnLoad;
                image.StreamSource = new MemoryStream(RawData, false);
                image.EndInit();
                image.Freeze();
                wpf = image;
            }
            return (System.Windows.Media.ImageSource)wpf;
        }
    }
}
