/*
 * Writes header and footer styles from page margins, reversing the reader: the minimum height
 * written is the gap between the body margin and the header or footer distance.
 */
namespace RalsaLin.Document.OpenDocument.Processing
{
    static internal class HeaderFooterStyleWriter
    {
        static private void WriteHeaderFooterProperties(OdtXmlTextWriter writer, double minHeight)
        {
            writer
                .StartElement("style:header-footer-properties")
                    .WithAttribute("style:dynamic-spacing", "true")
                    .WithAttribute("fo:min-height", minHeight.ToInchText(LengthUnit.Point))
                .EndElement();
        }

        static public void WriteFooterStyle(OdtXmlTextWriter writer, OdtWriterContext context, PageMargins pageMargins)
        {
            // A footer distance of exactly 36 writes no style element at all. Otherwise, Bottom
            // 108 and Footer 72 give a min-height of 36 points.
            if (pageMargins.Footer == 36)
                return;

            writer.StartElement("style:footer-style");

            WriteHeaderFooterProperties(writer, pageMargins.Bottom - pageMargins.Footer);

            writer.EndElement();
        }

        static public void WriteHeaderStyle(OdtXmlTextWriter writer, OdtWriterContext context, PageMargins pageMargins)
        {
            if (pageMargins.Header == 36)
                return;

            writer.StartElement("style:header-style");

            WriteHeaderFooterProperties(writer, pageMargins.Top - pageMargins.Header);

            writer.EndElement();
        }
    }
}
