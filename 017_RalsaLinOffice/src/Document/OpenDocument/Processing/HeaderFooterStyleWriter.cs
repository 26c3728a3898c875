/*
 * Writes header and footer style elements from the page margins, reversing the reader. The minimum
 * height is the gap between a margin and its header or footer distance.
 */
namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class HeaderFooterStyleWriter
    {
        #region Private methods

        private static void WriteHeaderFooterProperties(OdtXmlTextWriter writer, double minHeight)
        {
            // Dynamic spacing is always written as true.
            writer.StartElement("style:header-footer-properties")
                .WithAttribute("style:dynamic-spacing", "true")
                .WithAttribute("fo:min-height", minHeight.ToInchText(LengthUnit.Point))
                .EndElement();
        }

        #endregion

        #region Public methods

        public static void WriteFooterStyle(OdtXmlTextWriter writer, OdtWriterContext context, PageMargins pageMargins)
        {
            // With a footer distance of 36 no element is written, whatever the bottom margin is.
            if (pageMargins.Footer == 36) // Default style
                return;

            writer.StartElement("style:footer-style");
            WriteHeaderFooterProperties(writer, pageMargins.Bottom - pageMargins.Footer);
            writer.EndElement();
        }

        public static void WriteHeaderStyle(OdtXmlTextWriter writer, OdtWriterContext context, PageMargins pageMargins)
        {
            if (pageMargins.Header == 36) // Default style
                return;

            writer.StartElement("style:header-style");
            // For example, Top 92 and Header 72 write a min-height of 20 points, expressed as inch
            // text.
            WriteHeaderFooterProperties(writer, pageMargins.Top - pageMargins.Header);
            writer.EndElement();
        }

        #endregion
    }
}
