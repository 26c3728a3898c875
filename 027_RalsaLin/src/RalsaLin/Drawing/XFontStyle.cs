namespace RalsaLin.Drawing
{
    using System;

    /// <summary>
    /// Specifies the style of a font face used to draw text.
    /// </summary>
    [Flags]
    internal enum XFontStyle
    {
        /// <summary>
        /// Normal text.
        /// </summary>
        Regular = 0,

        /// <summary>
        /// Bold text.
        /// </summary>
        Bold = 1,

        /// <summary>
        /// Italic text.
        /// </summary>
        Italic = 2,

        /// <summary>
        /// Bold and italic text (equals Bold|Italic).
        /// </summary>
        BoldItalic = 3,

        /// <summary>
        /// Underlined text.
        /// </summary>
        Underline = 4,

        /// <summary>
        /// Text with a line through the middle.
        /// </summary>
        Strikeout = 8,

        /// <summary>
        /// Text with a double line through the middle.
        /// </summary>
        DoubleStrikeout = 16
    }
}
