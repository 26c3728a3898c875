namespace RalsaLin.Pdf.Objects.IO
{
  internal sealed class InvalidPdfFileException : PdfException
  {
    /// <summary>
    /// The page number selects the help link for this error.
    /// </summary>
    internal InvalidPdfFileException(string message, int page)
      : base(message, null)
    { this.HelpLink = Messages.GetHelpLink(page, false); }
  }
}
