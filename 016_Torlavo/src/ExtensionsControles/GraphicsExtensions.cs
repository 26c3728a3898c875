using System;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

namespace Torlavo.ExtensionsControles
{
    /// <summary>  
    /// Provides extension methods for <see cref="Graphics"/>.  
    /// </summary>  
    public static class GraphicsExtensions
    {
        /// <summary>  
        /// Extends <see cref="Graphics"/> class by adding it an AddWatermark method to draw a watermark on the target Graphics.  
        /// </summary>  
        /// <param name="graphics">The extended Graphics.</param>  
        /// <param name="text">The text of the watermark.</param>  
        /// <param name="horizontalAlignment">The horizontal alignment of the watermark.</param>  
        /// <param name="verticalAlignment">The vertical alignment of the watermark.</param>  
        /// <param name="emSizeInPixels">The size of the watermark text in pixels.</param>  
        /// <param name="color">The watermark text color. The text color can be customized using the <see cref="Color"/> structure.</param>  
        /// <param name="alpha">The transparency level of the watermark text color (default 65). The alpha value has an effect only if the color is not specified.</param>  
        /// <returns>The Graphics that was extended, so additional methods can be called afterwards.</returns>  
        public static Graphics AddWatermark(
            this Graphics graphics,
            string text,
            HorizontalAlignment horizontalAlignment,
            VerticalAlignment verticalAlignment,
            float emSizeInPixels = 72f,
            Color? color = null,
            int alpha = 65
        )
        {
            // Passing null as the rotation tells the private overload to use the alignments
            // instead.
            return AddWatermark(graphics, text, horizontalAlignment, verticalAlignment, null, emSizeInPixels, color, alpha);
        }

        /// <summary>  
        /// Extends <see cref="Graphics"/> class by adding it an AddWatermark method to draw a rotated watermark on the target Graphics.  
        /// </summary>  
        /// <param name="graphics">The extended Graphics.</param>  
        /// <param name="text">The text of the watermark.</param>  
        /// <param name="rotation">The rotation of the watermark in degrees from -360 to 360.</param>  
        /// <param name="emSizeInPixels">The size of the watermark text in pixels.</param>  
        /// <param name="color">The watermark text color. The text color can be customized using the <see cref="Color"/> structure.</param>  
        /// <param name="alpha">The transparency level of the watermark text color (default 65). The alpha value has an effect only if the color is not specified.</param>  
        /// <returns>The Graphics that was extended, so additional methods can be called afterwards.</returns>  
        public static Graphics AddWatermark(
            this Graphics graphics,
            string text,
            float rotation,
            float emSizeInPixels = 72f,
            Color? color = null,
            int alpha = 65
        )
        {
            // With a rotation, the alignment values are ignored and the text is always centered.
            return AddWatermark(graphics, text, HorizontalAlignment.Center, VerticalAlignment.Center, rotation, emSizeInPixels, color, alpha);
        }

        /// <summary>  
        /// Extends <see cref="Graphics"/> class by adding it an AddWatermark method to draw a watermark on the target Graphics.  
        /// </summary>  
        /// <param name="graphics">The extended Graphics.</param>  
        /// <param name="text">The text of the watermark.</param>  
        /// <param name="horizontalAlignment">The horizontal alignment of the watermark.</param>  
        /// <param name="verticalAlignment">The vertical alignment of the watermark.</param>  
        /// <param name="rotation">The rotation of the watermark in degrees from -360 to 360.</param>  
        /// <param name="emSizeInPixels">The size of the watermark text in pixels.</param>  
        /// <param name="color">The watermark text color. The text color can be customized using the <see cref="Color"/> structure.</param>  
        /// <param name="alpha">The transparency level of the watermark text color (default 65). The alpha value has an effect only if the color is not specified.</param>  
        /// <returns>The Graphics that was extended, so additional methods can be called afterwards.</returns>  
        private static Graphics AddWatermark(
            this Graphics graphics,
            string text,
            HorizontalAlignment horizontalAlignment,
            VerticalAlignment verticalAlignment,
            float? rotation,
            float emSizeInPixels,
            Color? color,
            int alpha
        )
        {
            // alpha applies only to the default gray; when a color is given, its own alpha is used
            // instead.
            using (var brush = new SolidBrush(color ?? Color.FromArgb(alpha, Color.Gray)))  //use the default color with the specified alpha transparency.  

            using (var font = new Font("Arial", emSizeInPixels, FontStyle.Bold, GraphicsUnit.Pixel))
            {
                var measuredStringSize = graphics.MeasureString(text, font);

                // Graphics.Transform returns a copy, so this snapshot holds the caller's transform
                // unchanged while rotation is applied.
                var transform = graphics.Transform;
                graphics.TextRenderingHint = TextRenderingHint.AntiAliasGridFit;  //smoother text.

                //the coordinates (0,0) of the graphics are located in the top-left corner and the x and y axis are pointing right and downwards respectively.  
                //the TextRenderingHint.AntiAliasGridFit text rendering hint will give the smoother text effect.  

                try
                {
                    if (rotation.HasValue)
                    {
                        //if a rotation is specified, apply it along the center of the drawing area.  
                        graphics.TranslateTransform(graphics.VisibleClipBounds.Width / 2, graphics.VisibleClipBounds.Height / 2);
                        graphics.RotateTransform(rotation.Value);
                        // After translating to the center, drawing at minus half the text size
                        // centers the text on the point of rotation.
                        graphics.DrawString(text, font, brush, 0f - measuredStringSize.Width / 2, 0f - measuredStringSize.Height / 2);
                    }
                    else
                    {
                        //no rotation, the string will appear horizontally.  
                        //calculate the x and y coordinates based on the specified horizontal and vertical alignments.  
                        var x = horizontalAlignment switch
                        {
                            HorizontalAlignment.Left => 0f,
                            HorizontalAlignment.Center => graphics.VisibleClipBounds.Width / 2 - measuredStringSize.Width / 2,
                            HorizontalAlignment.Right => graphics.VisibleClipBounds.Width - measuredStringSize.Width,
                            _ => throw new ArgumentOutOfRangeException($"{horizontalAlignment} is not a valid horizontal alignment.")
                        };

                        // For example, Bottom with a 300-pixel height and a 50-pixel text height
                        // gives y = 250.
                        var y = verticalAlignment switch
                        {
                            VerticalAlignment.Top => 0f,
                            VerticalAlignment.Center => graphics.VisibleClipBounds.Height / 2 - measuredStringSize.Height / 2,
                            VerticalAlignment.Bottom => graphics.VisibleClipBounds.Height - measuredStringSize.Height,
                            _ => throw new ArgumentOutOfRangeException($"{verticalAlignment} is not a valid vertical alignment.")
                        };

                        graphics.DrawString(text, font, brush, x, y);
                    }
                }
                finally
                {
                    //make sure that but if any of the above methods throws an exception, we reset the graphics to the previous transform.  
                    graphics.ResetTransform();
                    // Setting the saved copy back restores the caller's transform even when it was
                    // not the identity.
                    graphics.Transform = transform;
                }
            }

            return graphics;
        }
    }
}
