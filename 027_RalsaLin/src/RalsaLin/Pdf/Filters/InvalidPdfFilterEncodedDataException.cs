/*
 * Exception for filter input that cannot be decoded, with a help link chosen by page.
 */
namespace RalsaLin.Pdf.Filters;

internal sealed class InvalidPdfFilterEncodedDataException : PdfException
{
	internal InvalidPdfFilterEncodedDataException(string message, int page)
		: base(message, null)
	{
		base.HelpLink = Messages.GetHelpLink(page, false);
	}
}
