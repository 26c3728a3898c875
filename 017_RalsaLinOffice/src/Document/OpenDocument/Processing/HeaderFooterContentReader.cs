/*
 * Reads the block content of each OpenDocument header and footer variant into a HeaderFooter of
 * the matching type. Every public method only picks the type and delegates to GetHeaderFooter.
 * That method reads the element's blocks with the shared block reader and builds the HeaderFooter
 * for context.Document.
 */
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.OpenDocument.Styles;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class HeaderFooterContentReader
    {
        #region Private methods

        private static HeaderFooter GetHeaderFooter(OdtXmlTextReader reader, OdtReaderContext context, HeaderFooterType type)
        {
            // Only the Block of each result from the block reader is kept.
            IEnumerable<Block> blocks = BlockContentReader.ReadBlocks(reader, context).Select(x => x.Block);
            return new HeaderFooter(context.Document, type, blocks);
        }

        #endregion

        #region Internal methods

        public static HeaderFooter ReadHeader(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.HeaderDefault);
        }

        public static HeaderFooter ReadHeaderFirst(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.HeaderFirst);
        }

        /// <summary>
        /// The "left" variants map to the even-page types, and ReadFooterLeft does the same for
        /// footers; the "first" variants map to the first-page types.
        /// </summary>
        public static HeaderFooter ReadHeaderLeft(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.HeaderEven);
        }

        public static HeaderFooter ReadFooter(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.FooterDefault);
        }

        public static HeaderFooter ReadFooterFirst(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.FooterFirst);
        }

        public static HeaderFooter ReadFooterLeft(OdtXmlTextReader reader, OdtReaderContext context)
        {
            return GetHeaderFooter(reader, context, HeaderFooterType.FooterEven);
        }

        #endregion
    }
}
