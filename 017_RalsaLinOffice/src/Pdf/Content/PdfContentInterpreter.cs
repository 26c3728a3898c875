/*
 * Base for interpreters that track the element collection being filled, the current transform and
 * the context state. Push enters a group's collection with an identity transform. Pop goes back
 * through the collection's parent group, restoring that group's collection and transform and
 * returning the group.
 */
namespace RalsaLin.Office.Pdf.Content
{
  internal abstract class PdfContentInterpreter : PdfContentFormatDataProvider
  {
    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    protected PdfContentContextState contextState;

    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    protected PdfMatrix transform;

    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    protected PdfContentElementCollection elements;

    protected PdfContentInterpreter(PdfDocument document, PdfContentFormatData formatData, PdfContentElementCollection elements)
      : base(document, formatData)
    {
      this.elements = elements;
    }

    protected void Push(PdfContentGroup group)
    {
      elements = group.Elements;
      transform = PdfMatrix.Identity;
    }

    protected PdfContentGroup Pop()
    {
      var oldGroup = elements.parent;
      elements = oldGroup.collection;
      transform = oldGroup.transform;
      return oldGroup;
    }
  }
}
