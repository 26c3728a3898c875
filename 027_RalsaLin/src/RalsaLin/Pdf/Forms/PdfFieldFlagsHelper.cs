/*
 * Flag extensions: Has is true only when every bit of value is set, and Set returns the flags with
 * the given bits switched on or off.
 */
namespace RalsaLin.Pdf.Forms
{
    internal static class PdfFieldFlagsHelper
    {
        /// <summary>
        /// An empty value always yields true, since (field &amp; 0) == 0.
        /// </summary>
        public static bool Has(this PdfFieldFlags field, PdfFieldFlags value)
        {
            return (field & value) == value;
        }

        public static PdfFieldFlags Set(this PdfFieldFlags field, PdfFieldFlags flags, bool value)
        {
            return value
                       ? field | flags
                       : field & ~flags;
        }
    }
}
