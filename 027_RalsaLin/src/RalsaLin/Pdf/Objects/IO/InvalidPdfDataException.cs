/*
 * Exception that carries the location and character details of invalid PDF data, as built by
 * InvalidPdfDataEventArgs.CreateException. It passes the message to PdfException with no inner
 * exception and stores the help link it is given.
 */
namespace RalsaLin.Pdf.Objects.IO
{
  using System.IO;

  internal sealed class InvalidPdfDataException : PdfException
  {
    public Stream Stream { get; }

    public long Position { get; }

    public int LineNumber { get; }

    public int LinePosition { get; }

    public char InvalidCharacter { get; }

    public string ExpectedCharacters { get; }

    internal InvalidPdfDataException(
      string message,
      string helpLink,
      Stream stream,
      long position,
      int lineNumber,
      int linePosition,
      char invalidCharacter,
      string expectedCharacters)
      : base(message, null)
    {
      // The help link arrives already resolved from the page number held by the event arguments.
      this.HelpLink = helpLink;
      this.Stream = stream;
      this.Position = position;
      this.LineNumber = lineNumber;
      this.LinePosition = linePosition;
      this.InvalidCharacter = invalidCharacter;
      this.ExpectedCharacters = expectedCharacters;
    }
  }
}
