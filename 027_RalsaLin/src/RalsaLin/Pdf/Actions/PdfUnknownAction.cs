/*
 * Wraps an action dictionary whose type FromDictionary has no subclass for. ActionType reports
 * whatever GetActionType reads from the S entry, and the dictionary is otherwise left untouched.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Actions
{
 internal sealed class PdfUnknownAction : PdfAction
 {
  static PdfUnknownAction()
  {
   PdfBasicCollection.RegisterAttachedObjectFactory( PdfObjectFactory.FromDictionary(
    (PdfDictionary dictionary) => new PdfUnknownAction( dictionary )) );
  }

  private PdfUnknownAction( PdfDictionary dictionary ) : base( dictionary )
  {}

  public override PdfActionType ActionType => PdfAction.GetActionType( dictionary );
 }
}
