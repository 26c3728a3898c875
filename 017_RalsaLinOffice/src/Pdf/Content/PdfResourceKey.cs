/*
 * Pairs a resource name with an optional container collection. The one-argument constructor leaves
 * Container null.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal readonly struct PdfResourceKey
    {
        public PdfName Name { get; }
        public PdfCollection Container { get; }

        internal PdfResourceKey(PdfName name, PdfCollection container)
        {
            Name = name;
            Container = container;
        }

        internal PdfResourceKey(PdfName name)
        {
            Name = name;
            Container = null;
        }

        /// <summary>
        /// Shows only the name, or an empty string when no name is set.
        /// </summary>
        public override string ToString() => Name?.ToString() ?? string.Empty;
    }
}
