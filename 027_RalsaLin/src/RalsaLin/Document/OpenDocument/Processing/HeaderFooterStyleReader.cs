/*
 * Reads the header and footer styles of a page layout and folds their minimum height into the
 * margins of the given PageSetup. The old top or bottom margin becomes the header or footer
 * distance, and that margin then grows by the minimum height, so the body starts past the header
 * or footer area. Children other than the properties element are ignored.
 */
namespace RalsaLin.Document.OpenDocument.Processing
{
    using System.Collections.Generic;

    using RalsaLin.Document.OpenDocument.Models;

    static internal class HeaderFooterStyleReader
    {
        /// <summary>
        /// Only fo:min-height is used, converted to points; other attributes are logged and
        /// skipped, and a missing height leaves 0.
        /// </summary>
        static private void ReadHeaderFooterProperties(OdtXmlTextReader reader, out double minHeight)
        {
            minHeight = 0;

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "fo:min-height":
                        minHeight = attribute.Value.ToPoint();
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }
        }

        static public void ReadHeaderStyle(OdtXmlTextReader reader, OdtReaderContext context, PageSetup pageSetup)
        {
            var margins = pageSetup.PageMargins;

            foreach (string part in reader.ReadChildren())
            {
                switch (part)
                {
                    case "style:header-footer-properties":

                        ReadHeaderFooterProperties(reader, out double minHeight);

                        // Order matters: Header must take Top before Top grows. Example: Top 72
                        // and min-height 36 give Header 72 and Top 108. A second properties
                        // element would shift the margins again.
                        margins.Header = margins.Top;
                        margins.Top += minHeight;

                        break;
                }
            }
        }

        static public void ReadFooterStyle(OdtXmlTextReader reader, OdtReaderContext context, PageSetup pageSetup)
        {
            var margins = pageSetup.PageMargins;

            foreach (string part in reader.ReadChildren())
            {
                switch (part)
                {
                    case "style:header-footer-properties":

                        ReadHeaderFooterProperties(reader, out double minHeight);

                        margins.Footer = margins.Bottom;
                        margins.Bottom += minHeight;

                        break;
                }
            }
        }
    }
}
