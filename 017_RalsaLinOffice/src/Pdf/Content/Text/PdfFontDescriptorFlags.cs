using System;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    /// Specifies various glyph and font appearance attributes.
    /// </summary>
    [Flags]
    internal enum PdfFontDescriptorFlags
    {
        /// <summary>
        /// No flags are specified.
        /// </summary>
        /// <remarks>
        /// If <see cref="Symbolic"/> flag is not specified then font is <see cref="Nonsymbolic"/>.
        /// </remarks>
        None = 0,

        /// <summary>
        /// All glyphs have the same width (as opposed to proportional or variable-pitch fonts).
        /// </summary>
        FixedPitch = 1 << 0,

        /// <summary>
        /// Glyphs have serifs.
        /// </summary>
        Serif = 1 << 1,

        /// <summary>
        /// Font contains glyphs outside the Standard Latin character set.
        /// </summary>
        Symbolic = 1 << 2,

        /// <summary>
        /// Glyphs resemble cursive handwriting.
        /// </summary>
        Script = 1 << 3,

        /// <summary>
        /// Glyphs use the Standard Latin character set or a subset of it.
        /// </summary>
        Nonsymbolic = 1 << 5,

        /// <summary>
        /// Glyphs have dominant vertical strokes that are slanted.
        /// </summary>
        Italic = 1 << 6,

        /// <summary>
        /// Font contains no lowercase letters.
        /// </summary>
        AllCap = 1 << 16,

        /// <summary>
        /// Lowercase letters are uppercase sized, 75% of capital letter height.
        /// </summary>
        SmallCap = 1 << 17,

        /// <summary>
        /// Stem thicknesses are large enough for the font to remain legible.
        /// </summary>
        ForceBold = 1 << 18
    }
}
