using RalsaLin.Drawing;
using RalsaLin.Drawing.Legacy;
using Font = External.Rendering.DocumentObjectModel.Font;
using Underline = External.Rendering.DocumentObjectModel.Underline;

namespace External.Rendering
{
    /// <summary>
    /// Turns the fonts of the rendering model into the fonts that measure and draw text.
    /// </summary>
    internal static class FontHandler
    {
        /// <summary>
        /// The font of the same family, size and baseline position, with the style bits of its
        /// bold, italic, underline and strikethrough attributes.
        /// </summary>
        public static Win32Font FontToWin32Font(Font font, TypefaceCache typefaceCache)
        {
            var style = Win32FontStyle.Regular;
            if (font.Bold)
                style |= Win32FontStyle.Bold;
            if (font.Italic)
                style |= Win32FontStyle.Italic;
            if (font.Underline != Underline.None)
                style |= Win32FontStyle.Underline;
            if (font.StrikeThrough || font.DoubleStrikeThrough)
                style |= Win32FontStyle.Strikeout;

            return new Win32Font(font.Name, style, font.Size, font.Position, false, typefaceCache);
        }
    }
}
