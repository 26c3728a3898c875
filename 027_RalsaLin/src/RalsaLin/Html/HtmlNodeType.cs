/*
 * Names the kinds of node an HTML tree holds, from the document to processing instructions.
 */
namespace RalsaLin.Html
{
    internal enum HtmlNodeType
    {
        Document,
        Element,
        Text,
        Comment,
        DocumentType,
        CData,
        ProcessingInstruction
    }
}
