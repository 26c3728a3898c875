/*
 * Reads header and footer style properties into the page margins. For a header, the old top margin
 * is kept as the header distance, and then the minimum height is added to the top margin. A footer
 * works the same way on the bottom margin.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class HeaderFooterStyleReader
    {
        #region Private methods

        /// <summary>
        /// Only fo:min-height is used, converted to points. If it is absent the height stays 0, and
        /// any other attribute is reported as skipped.
        /// </summary>
        private static void ReadHeaderFooterProperties(OdtXmlTextReader reader, out double minHeight)
        {
            minHeight = 0;

            foreach (KeyValuePair<string, string> pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "fo:min-height":
                        minHeight = pair.Value.ToPoint();
                        break;
                    default:
                        pair.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }
        }

        #endregion

        #region Internal methods

        public static void ReadHeaderStyle(OdtXmlTextReader reader, OdtReaderContext context, PageSetup pageSetup)
        {
            PageMargins margins = pageSetup.PageMargins;
            // Child elements other than the header-footer properties element are ignored.
            foreach (string elementName in reader.ReadChildren())
            {
                switch (elementName)
                {
                    case "style:header-footer-properties":
                        double minHeight;
                        ReadHeaderFooterProperties(reader, out minHeight);
                        // Order matters: the header distance takes the top margin before it grows.
                        // For example, Top 72 and min-height 20 give Header 72 and Top 92.
                        margins.Header = margins.Top;
                        margins.Top += minHeight;
                        break;
                }
            }
        }

        public static void ReadFooterStyle(OdtXmlTextReader reader, OdtReaderContext context, PageSetup pageSetup)
        {
            PageMargins margins = pageSetup.PageMargins;
            foreach (string elementName in reader.ReadChildren())
            {
                switch (elementName)
                {
                    case "style:header-footer-properties":
                        double minHeight;
                        ReadHeaderFooterProperties(reader, out minHeight);
                        margins.Footer = margins.Bottom;
                        margins.Bottom += minHeight;
                        break;
                }
            }
        }

        #endregion
    }
}
