/*
 * Describes an invalid character met while reading PDF data from a stream: its position, line and
 * column, the character, and the characters that would have been accepted there. A handler can
 * pick a replacement from those expected characters, which marks the event handled.
 * CreateException copies the same details into an InvalidPdfDataException.
 */
namespace RalsaLin.Pdf.Objects.IO
{
  using System;
  using System.Diagnostics;
  using System.IO;

  internal sealed class InvalidPdfDataEventArgs : EventArgs
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly int page;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal int? replacementCharacter;

    public string Message { get; }

    public string HelpLink
    { get { return Messages.GetHelpLink(this.page, false); } }

    public Stream Stream { get; }

    public long Position { get; }

    public int LineNumber { get; }

    public int LinePosition { get; }

    public char InvalidCharacter { get; }

    public string ExpectedCharacters { get; }

    public char ReplacementCharacter
    {
      // Reading this before any replacement is set throws, because Value is taken from an empty
      // nullable.
      get { return PdfCharInfo.GetPdfChar(this.replacementCharacter.Value); }
      set
      {
        if (this.ExpectedCharacters.IndexOf(value) < 0)
          throw new ArgumentException("Replacement character is not contained in the set of expected characters.", nameof(value));

        this.replacementCharacter = (int)value;
      }
    }

    public bool Handled
    { get { return this.replacementCharacter.HasValue; } }

    internal InvalidPdfDataEventArgs(
      string message,
      Stream stream,
      long position,
      int lineNumber,
      int linePosition,
      int invalidCharacter,
      string expectedCharacters,
      int page)
    {
      this.page = page;
      this.Message = message;
      this.Stream = stream;
      this.Position = position;
      this.LineNumber = lineNumber;
      this.LinePosition = linePosition;
      // GetPdfChar turns a negative value into char.MaxValue.
      this.InvalidCharacter = PdfCharInfo.GetPdfChar(invalidCharacter);
      this.ExpectedCharacters = expectedCharacters;
    }

    internal InvalidPdfDataException CreateException()
    {
      return new InvalidPdfDataException(
        this.Message,
        this.HelpLink,
        this.Stream,
        this.Position,
        this.LineNumber,
        this.LinePosition,
        this.InvalidCharacter,
        this.ExpectedCharacters);
    }
  }
}
