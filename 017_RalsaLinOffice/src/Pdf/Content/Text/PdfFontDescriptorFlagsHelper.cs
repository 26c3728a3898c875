/*
 * Extension helpers that test and set bits of PdfFontDescriptorFlags; Is and IsNot compare against
 * every bit of the given mask, not just any one of them.
 */
#pragma warning disable 1591

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal static class PdfFontDescriptorFlagsHelper
    {
        public static bool IsSymbolic(this PdfFontDescriptorFlags value)
        {
            return (value & PdfFontDescriptorFlags.Symbolic) != 0;
        }

        public static PdfFontDescriptorFlags SetSymbolic(this PdfFontDescriptorFlags flags, bool value)
        {
            // False adds the Nonsymbolic bit and true adds Symbolic; neither branch clears the
            // other bit, because the input is only ORed.
            if (!value)
                return flags | PdfFontDescriptorFlags.Nonsymbolic;
            return flags | PdfFontDescriptorFlags.Symbolic;
        }

        public static bool Is(this PdfFontDescriptorFlags field, PdfFontDescriptorFlags value)
        {
            return (field & value) == value;
        }
        /// <summary>
        /// True when the field does not have all bits of value set.
        /// </summary>
        public static bool IsNot(this PdfFontDescriptorFlags field, PdfFontDescriptorFlags value)
        {
            return (field & value) != value;
        }
    }
}
