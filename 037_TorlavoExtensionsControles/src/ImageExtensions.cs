/*
 * Image helpers: one returns a grey-scale copy made by ToolStripRenderer.CreateDisabledImage, and
 * a null image gives null. The watermark overloads draw straight onto the passed image through the
 * Graphics watermark methods and return that same image, which is therefore changed in place.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace Torlavo.ExtensionsControles
{
    public static class ImageExtensions
    {
        public static Image ToGrayScale( this Image image )
        {
            // CreateDisabledImage builds a new image and leaves the source unchanged.
            return image == null ? null : ToolStripRenderer.CreateDisabledImage( image );
        }

        public static Image AddWatermark( this Image image,
                                          string text,
                                          HorizontalAlignment horizontalAlignment,
                                          VerticalAlignment verticalAlignment,
                                          float emSizeInPixels = 72.0F,
                                          Color? color = null,
                                          int alpha = 65 )
        {
            // The watermark call returns the Graphics it was given, so the using block disposes
            // the Graphics created by FromImage once drawing is done. The body is empty because
            // all the work happens in the expression.
            using( Graphics graphics = Graphics.FromImage( image ).AddWatermark( text,
                                                                                 horizontalAlignment,
                                                                                 verticalAlignment,
                                                                                 emSizeInPixels,
                                                                                 color,
                                                                                 alpha ) )
            {
            }

            return image;
        }

        public static Image AddWatermark( this Image image,
                                          string text,
                                          float rotation,
                                          float emSizeInPixels = 72.0F,
                                          Color? color = null,
                                          int alpha = 65 )
        {
            // Same pattern as above, with the text rotated about the centre of the image.
            using( Graphics graphics = Graphics.FromImage( image ).AddWatermark( text,
                                                                                 rotation,
                                                                                 emSizeInPixels,
                                                                                 color,
                                                                                 alpha ) )

            {
            }

            return image;
        }
    }
}
