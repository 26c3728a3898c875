/*
 * Exception for an invalid PDF file. It is raised either with a page number resolved to a help
 * link or with a PdfExceptionType, never both, so ExceptionType stays null with the page
 * constructor.
 */
namespace RalsaLin.Pdf.Objects.IO
{
  internal sealed class InvalidPdfFileException : PdfException
  {
    internal InvalidPdfFileException(string message, int page)
      : base(message, null)
    { this.HelpLink = Messages.GetHelpLink(page, false); }

    internal InvalidPdfFileException(string message, PdfExceptionType type)
      : base(message, null)
    { this.ExceptionType = type; }

    /// <summary>The fault reported, when it was given.</summary>
    internal PdfExceptionType? ExceptionType { get; }
  }
}
