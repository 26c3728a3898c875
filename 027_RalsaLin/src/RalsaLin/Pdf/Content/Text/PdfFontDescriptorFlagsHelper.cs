using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// Extension helpers for testing and setting bits of font descriptor flags.
    /// </summary>
    internal static class PdfFontDescriptorFlagsHelper
    {
        /// <summary>
        /// Returns <see langword="true"/> if the symbolic flag is set; otherwise, <see langword="false"/>.
        /// </summary>
        /// <param name="value">The value.</param>
        public static bool IsSymbolic(this PdfFontDescriptorFlags value)
        {
            return (value & PdfFontDescriptorFlags.Symbolic) != 0;
        }

        /// <summary>
        /// Sets the symbolic flag to the flags.
        /// </summary>
        /// <param name="flags">The flags.</param>
        /// <param name="value">The value.</param>
        public static PdfFontDescriptorFlags SetSymbolic(this PdfFontDescriptorFlags flags, bool value)
        {
            // Passing false removes the Symbolic bit and adds the Nonsymbolic bit instead.
            if (value)
                return flags | PdfFontDescriptorFlags.Symbolic;
            else
                return (flags & ~PdfFontDescriptorFlags.Symbolic) | PdfFontDescriptorFlags.Nonsymbolic;
        }

        /// <summary>
        /// True only when every bit of value is set in field.
        /// </summary>
        public static bool Is(this PdfFontDescriptorFlags field, PdfFontDescriptorFlags value)
        {
            return (field & value) == value;
        }

        /// <summary>
        /// True when field does not have all bits of value set.
        /// </summary>
        public static bool IsNot(this PdfFontDescriptorFlags field, PdfFontDescriptorFlags value)
        {
            return (field & value) != value;
        }
    }
}
