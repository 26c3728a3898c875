using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Text;
using System.Linq;
using System.Windows.Forms.VisualStyles;
using System.Windows.Forms;


namespace Torlavo.ExtensionsControles
{
    /// <summary>  
    /// Provides extension methods for <see cref="System.Drawing.Image"/>.  
    /// </summary>  
    public static class ImageExtensions
    {
        /// <summary>  
        /// Extends <see cref="Image"/> class by adding a ToGrayScale method that returns a new grayscale image.  
        /// </summary>  
        /// <param name="image">The Image that is extended.</param>  
        /// <returns>A new grayscale image, while not modifying the original image.</returns>  
        public static Image ToGrayScale(this Image image)
        {
            // The new bitmap uses the default 32bpp ARGB format, not the source's pixel format,
            // and the caller is responsible for disposing it.
            var grayScaleImage = new Bitmap(image.Width, image.Height);

            using (var graphics = Graphics.FromImage(grayScaleImage))
            using (var imageAttributes = new ImageAttributes())
            {
                //define a color matrix that changes the image colors into grayscale / black and white.  
                var matrix = new ColorMatrix(new float[][]
                    {
                        new float[] {0.299f, 0.299f, 0.299f, 0.000f, 0.000f },
                        new float[] {0.587f, 0.587f, 0.587f, 0.000f, 0.000f },
                        new float[] {0.114f, 0.114f, 0.114f, 0.000f, 0.000f },
                        new float[] {0.000f, 0.000f, 0.000f, 1.000f, 0.000f },
                        new float[] {0.000f, 0.000f, 0.000f, 0.000f, 1.000f }
                    }
             );

            imageAttributes.SetColorMatrix(matrix);

            graphics.DrawImage(
                              image,
                              new Rectangle(0, 0, grayScaleImage.Width, grayScaleImage.Height),  //define a new area where the original image will be copied - we copy it onto the same rectangle that it already occupied.  
                              0,
                              0,
                              image.Width,
                              image.Height,
                              GraphicsUnit.Pixel,
                              imageAttributes);
            }

            return grayScaleImage;
        }

        /// <summary>  
        /// Extends <see cref="System.Drawing.Image"/> by adding it an AddWatermark method to draw a watermark on the target image.
        /// The target image will not be modified, however, a copy of it (watermarked) will be returned instead.
        /// </summary>  
        /// <param name="image">The extended image.</param>  
        /// <param name="text">The text of the watermark.</param>  
        /// <param name="horizontalAlignment">The horizontal alignment of the watermark.</param>  
        /// <param name="verticalAlignment">The vertical alignment of the watermark.</param>  
        /// <param name="emSizeInPixels">The size of the watermark text in pixels.</param>  
        /// <param name="color">The watermark text color. The text color can be customized using the <see cref="System.Drawing.Color"/> structure.</param>  
        /// <param name="alpha">The transparency level of the watermark text color (default 65). The alpha value has an effect only if the color is not specified.</param>  
        /// <returns>A copy of the image with a watermark, leaving the original image unmodified.</returns>  
        public static Image AddWatermark(
            this Image image,
            string text,
            HorizontalAlignment horizontalAlignment,
            VerticalAlignment verticalAlignment,
            float emSizeInPixels = 72f,
            Color? color = null,
            int alpha = 65
        )
        {
            // The caller owns and disposes the returned bitmap; the source image is only read.
            var watermarkedImage = new Bitmap(image.Width, image.Height);

            using (var graphics = Graphics.FromImage(watermarkedImage))
            {
                // Passing the size explicitly makes the image fill the bitmap regardless of its
                // DPI.
                graphics.DrawImage(image, 0, 0, image.Width, image.Height);  //draw the original image onto the new bitmap.  
                graphics.AddWatermark(text, horizontalAlignment, verticalAlignment, emSizeInPixels, color, alpha);
            }

            return watermarkedImage;
        }

        /// <summary>  
        /// Extends <see cref="System.Drawing.Image"/> by adding it an AddWatermark method to draw a watermark on the target image.
        /// The target image will not be modified, however, a copy of it (watermarked) will be returned instead.
        /// </summary>  
        /// <param name="image">The extended image.</param>  
        /// <param name="text">The text of the watermark.</param>  
        /// <param name="rotation">The rotation of the watermark in degrees from -360 to 360.</param>  
        /// <param name="emSizeInPixels">The size of the watermark text in pixels.</param>  
        /// <param name="color">The watermark text color. The text color can be customized using the <see cref="System.Drawing.Color"/> structure.</param>  
        /// <param name="alpha">The transparency level of the watermark text color (default 65). The alpha value has an effect only if the color is not specified.</param>  
        /// <returns>A copy of the image with a watermark, leaving the original image unmodified.</returns>  
        public static Image AddWatermark(
            this Image image,
            string text,
            float rotation,
            float emSizeInPixels = 72f,
            Color? color = null,
            int alpha = 65
        )
        {
            // The rotated version copies the image the same way, then draws the centered, rotated
            // text over it.
            var watermarkedImage = new Bitmap(image.Width, image.Height);

            using (var graphics = Graphics.FromImage(watermarkedImage))
            {
                graphics.DrawImage(image, 0, 0, image.Width, image.Height);  //draw the original image onto the new bitmap.  
                graphics.AddWatermark(text, rotation, emSizeInPixels, color, alpha);
            }

            return watermarkedImage;
        }
    }
}
