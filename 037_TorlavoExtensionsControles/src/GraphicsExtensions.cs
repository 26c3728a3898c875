/*
 * Draws semi-transparent bold Arial text over the visible clip area of a Graphics, either anchored
 * to an edge or corner or rotated about the centre. Both public overloads forward to one private
 * method. That method resets the transform, moves the origin to the centre of VisibleClipBounds
 * and optionally rotates. It then offsets the string so its chosen edge meets the matching edge of
 * the area, resets the transform again and returns the same Graphics so calls can be chained.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using Torlavo.ExtensionsBasiques;

namespace Torlavo.ExtensionsControles
{
    public static class GraphicsExtensions
    {
        /// <summary>
        /// Anchored watermark: passes a null rotation, which keeps the requested alignments. The em
        /// size is in pixels, the colour defaults to black and alpha defaults to 65 out of 255.
        /// </summary>
        public static Graphics AddWatermark( this Graphics graphics,
                                             String text,
                                             HorizontalAlignment horizontalAlignment,
                                             VerticalAlignment verticalAlignment,
                                             float emSizeInPixels = 72,
                                             Color? color = null,
                                             Int32 alpha = 65 )
        {
            return graphics.AddWatermark( text,
                                          horizontalAlignment,
                                          verticalAlignment,
                                          null,
                                          emSizeInPixels,
                                          color,
                                          alpha );
        }

        /// <summary>
        /// Rotated watermark: the Left and Top passed here are replaced by the private method,
        /// which centres any rotated text on the visible area.
        /// </summary>
        public static Graphics AddWatermark( this Graphics graphics,
                                             String text,
                                             float rotation,
                                             float emSizeInPixels = 72,
                                             Color? color = null,
                                             Int32 alpha = 65 )
        {
            return graphics.AddWatermark( text,
                                          HorizontalAlignment.Left,
                                          VerticalAlignment.Top,
                                          rotation,
                                          emSizeInPixels,
                                          color,
                                          alpha );
        }

        private static Graphics AddWatermark( this Graphics graphics,
                                              String text,
                                              HorizontalAlignment horizontalAlignment,
                                              VerticalAlignment verticalAlignment,
                                              float? rotation,
                                              float emSizeInPixels,
                                              Color? color,
                                              Int32 alpha )
        {
            graphics.SmoothingMode = SmoothingMode.AntiAlias;
            graphics.TextRenderingHint = TextRenderingHint.AntiAliasGridFit;

            // Clears any transform set by the caller, so the centre below is computed in
            // untransformed coordinates.
            graphics.ResetTransform();

            RectangleF visibleBounds = graphics.VisibleClipBounds;
            float centerX = visibleBounds.Left + ( visibleBounds.Width / 2 );
            float centerY = visibleBounds.Top + ( visibleBounds.Height / 2 );

            // From here on, (0,0) is the centre of the visible area, and every offset below is
            // relative to it.
            graphics.TranslateTransform( centerX, centerY );

            if( rotation != null )
            {
                // Rotation turns about the centre, so the text is forced to be centred both ways.
                graphics.RotateTransform( (float)rotation );
                horizontalAlignment = HorizontalAlignment.Center;
                verticalAlignment = VerticalAlignment.Center;
            }

            Font font = new Font( "Arial", emSizeInPixels, FontStyle.Bold, GraphicsUnit.Pixel );
            // Alpha is passed through Between with 0 and 255 before Color.FromArgb, which accepts
            // only that range.
            Int32 alphaBetween = alpha.Between( 0, 255 );
            var brush = new SolidBrush( Color.FromArgb( alphaBetween, color ?? Color.Black ) );

            SizeF sizeOfString = graphics.MeasureString( text, font );
            PointF translation = new PointF();
            // LineAlignment Center makes the point given to DrawString the vertical middle of the
            // text, and the Y offsets below rely on this.
            StringFormat stringFormat = new StringFormat { LineAlignment = StringAlignment.Center };

            switch( horizontalAlignment )
            {
            case HorizontalAlignment.Left:
                stringFormat.Alignment = StringAlignment.Near;
                // Near alignment from an X of minus half the width starts the text at the left
                // edge. Right mirrors this with Far, so the text ends at the right edge.
                translation.X = -visibleBounds.Width / 2;
                break;

            case HorizontalAlignment.Right:
                stringFormat.Alignment = StringAlignment.Far;
                translation.X = visibleBounds.Width / 2;
                break;

            case HorizontalAlignment.Center:
                stringFormat.Alignment = StringAlignment.Center;
                translation.X = 0;
                break;

            default:
                throw new NotImplementedException();
            }

            switch( verticalAlignment )
            {
            case VerticalAlignment.Top:
                // Example: a 600-pixel-high area and an 80-pixel-high string give Y = (80 - 600) /
                // 2 = -260. The text's middle then sits 260 above centre and its top touches the
                // top edge. Bottom is the mirror case.
                translation.Y = ( sizeOfString.Height - visibleBounds.Height ) / 2;
                break;

            case VerticalAlignment.Bottom:
                translation.Y = ( visibleBounds.Height - sizeOfString.Height ) / 2;
                break;

            case VerticalAlignment.Center:
                translation.Y = 0;
                break;

            default:
                throw new NotImplementedException();
            }

            graphics.DrawString( text, font, brush, translation, stringFormat );
            // The format, brush and font are disposed here, while the Graphics stays with the
            // caller.
            stringFormat.Dispose();
            brush.Dispose();
            font.Dispose();

            graphics.ResetTransform();

            return graphics;
        }
    }
}
