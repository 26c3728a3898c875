namespace RalsaLin.Pdf.Annotations
{
    /// <summary>
    /// Defines a set of <see cref="PdfAnnotationFlags"/> related operations.
    /// </summary>
    internal static class PdfAnnotationFlagsHelper
    {
        /// <summary>
        /// Check if the given flag is set in the specified value
        /// </summary>
        /// <param name="field">The field.</param>
        /// <param name="value">The value.</param>
        /// <returns><see cref="bool"/> value indicating whether the value is set.</returns>
        public static bool Has(this PdfAnnotationFlags field, PdfAnnotationFlags value)
        {
            // True only when every bit of value is set; an empty value always gives true.
            return (field & value) == value;
        }

        /// <summary>
        /// Set a flags value in the specified value.
        /// </summary>
        /// <param name="field">The field.</param>
        /// <param name="flags">The flags.</param>
        /// <param name="value">if set to <c>true</c> [value].</param>
        /// <returns>PdfAnnotationFlags.</returns>
        public static PdfAnnotationFlags Set(this PdfAnnotationFlags field, PdfAnnotationFlags flags, bool value)
        {
            // value false clears the given bits and true sets them, leaving all other bits
            // unchanged.
            return !value ? field & ~flags : field | flags;
        }
    }
}
