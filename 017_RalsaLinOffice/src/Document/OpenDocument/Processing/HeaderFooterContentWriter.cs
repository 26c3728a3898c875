/*
 * Writes a HeaderFooter as the OpenDocument element that matches its type, with its blocks written
 * inside by the shared block writer.
 */
using System.Collections.Concurrent;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class HeaderFooterContentWriter
    {
        #region Public methods

        public static void WriteHeaderFooter(OdtXmlTextWriter writer, OdtWriterContext context, HeaderFooter headerFooter)
        {
            string headerFooterName;
            // This reverses the reader's mapping: the even-page types become the "-left" elements.
            switch (headerFooter.HeaderFooterType)
            {
                case HeaderFooterType.HeaderDefault:
                    headerFooterName = "style:header";
                    break;
                case HeaderFooterType.HeaderFirst:
                    headerFooterName = "style:header-first";
                    break;
                case HeaderFooterType.HeaderEven:
                    headerFooterName = "style:header-left";
                    break;
                case HeaderFooterType.FooterDefault:
                    headerFooterName = "style:footer";
                    break;
                case HeaderFooterType.FooterFirst:
                    headerFooterName = "style:footer-first";
                    break;
                case HeaderFooterType.FooterEven:
                    headerFooterName = "style:footer-left";
                    break;
                default:
                    headerFooterName = null;
                    break;
            }
            // An unrecognised type writes nothing at all, not even an empty element.
            if (headerFooterName == null)
                return;

            // Start and end stay paired around the block content so that the blocks nest inside
            // the header or footer element.
            writer.StartElement(headerFooterName);
            BlockContentWriter.WriteBlocks(writer, context, headerFooter.Blocks);
            writer.EndElement();
        }

        #endregion
    }
}
