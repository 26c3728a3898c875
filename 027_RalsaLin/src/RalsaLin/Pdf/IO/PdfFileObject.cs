using System;
using Messages = RalsaLin.Messages;
using Type = System.Type;

namespace RalsaLin.Pdf.IO
{
  /// <summary>
  /// Represents the PDF file objects which define a PDF document (file header (1.x), objects, file trailer).
  /// </summary>
  internal abstract class PdfFileObject : PdfObject
  {
    internal abstract void Seal();
    private protected PdfFileObject()
    {
    }
  }
}
