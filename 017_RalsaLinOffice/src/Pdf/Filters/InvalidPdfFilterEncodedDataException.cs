/*
 * Exception carrying a message and a help link chosen from the page number, with no inner
 * exception.
 */
namespace RalsaLin.Office.Pdf.Filters
{
    internal sealed class InvalidPdfFilterEncodedDataException : PdfException
    {
        internal InvalidPdfFilterEncodedDataException(string message, int page) : base(message, null) {
            HelpLink = Messages.GetHelpLink(page, false);
        }
    }
}
