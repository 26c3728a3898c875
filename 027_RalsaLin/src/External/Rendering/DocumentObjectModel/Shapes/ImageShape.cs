// Used by ParagraphConverter, ExternalSvgDocument and FormattedImage.
using System.IO;
using RalsaLin.Drawing.Imaging;

namespace External.Rendering.DocumentObjectModel.Shapes
{
    /// <summary>
    /// A shape that displays a picture: the picture's data and how it is cropped and toned. Its
    /// width and height are those of the shape.
    /// </summary>
    internal sealed class Image : Shape, IBitmapSource
    {
        public object DataKey { get; set; }
        public ImageFormat DataFormat { get; set; }
        public Stream DataStream { get; set; }
        public double Dpi { get; set; }
        public object Data { get; set; }
        public double CropLeft { get; set; }
        public double CropTop { get; set; }
        public double CropRight { get; set; }
        public double CropBottom { get; set; }
        public double Brightness { get; set; }
        public double Contrast { get; set; }
        public double Opacity { get; set; } = 1;
        public string Title { get; set; }
        public string Description { get; set; }
        public int? TransparentColorArgb { get; set; }
        double IImageSource.Width => Size.Width;
        double IImageSource.Height => Size.Height;
    }
}
