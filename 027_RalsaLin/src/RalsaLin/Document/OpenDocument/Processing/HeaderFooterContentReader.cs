/*
 * Turns the block content of an ODF header or footer element into a HeaderFooter of a given kind.
 * Each public entry point only picks the HeaderFooterType and hands off to one shared builder,
 * which reads the child blocks through BlockContentReader and keeps only the Block of each result.
 */
namespace RalsaLin.Document.OpenDocument.Processing
{
    using System.Linq;

    using RalsaLin.Document.OpenDocument.Models;

    static internal class HeaderFooterContentReader
    {
        static HeaderFooter GetHeaderFooter(OdtXmlTextReader reader, OdtReaderContext context, HeaderFooterType type)
        {
            // Select is deferred, so nothing is read until the sequence is enumerated; whatever
            // enumerates it must do so while the reader is still positioned on this element.
            var blocks = BlockContentReader.ReadBlocks(reader, context)
                .Select(x => x.Block);

            return new HeaderFooter(context.Document, type, blocks);
        }

        static public HeaderFooter ReadHeader(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.HeaderDefault);
        }

        static public HeaderFooter ReadHeaderFirst(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.HeaderFirst);
        }

        /// <summary>
        /// Left-page elements map to the even types, here for headers and in ReadFooterLeft for
        /// footers.
        /// </summary>
        static public HeaderFooter ReadHeaderLeft(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.HeaderEven);
        }

        static public HeaderFooter ReadFooter(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.FooterDefault);
        }

        static public HeaderFooter ReadFooterFirst(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.FooterFirst);
        }

        static public HeaderFooter ReadFooterLeft(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.FooterEven);
        }
    }
}
