/*
 * Writes a HeaderFooter back out as the ODF header or footer element that matches its type, with
 * its blocks written inside, reversing the type mapping used when reading.
 */
namespace RalsaLin.Document.OpenDocument.Processing
{
    static internal class HeaderFooterContentWriter
    {
        static public void WriteHeaderFooter(OdtXmlTextWriter writer, OdtWriterContext context, HeaderFooter headerFooter)
        {
            string elementName;

            // Each type picks the element name, and the even types map back to the left elements.
            // An unrecognised type returns before anything is written, so no empty element is
            // emitted.
            switch (headerFooter.HeaderFooterType)
            {
                case HeaderFooterType.HeaderDefault:
                    elementName = "style:header";
                    break;
                case HeaderFooterType.HeaderFirst:
                    elementName = "style:header-first";
                    break;
                case HeaderFooterType.HeaderEven:
                    elementName = "style:header-left";
                    break;
                case HeaderFooterType.FooterDefault:
                    elementName = "style:footer";
                    break;
                case HeaderFooterType.FooterFirst:
                    elementName = "style:footer-first";
                    break;
                case HeaderFooterType.FooterEven:
                    elementName = "style:footer-left";
                    break;
                default:
                    return;
            }

            // Start and end must pair around the block output so that the blocks nest inside this
            // element.
            writer
                .StartElement(elementName);

            BlockContentWriter.WriteBlocks(writer, context, headerFooter.Blocks);

            writer
                .EndElement();
        }
    }
}
