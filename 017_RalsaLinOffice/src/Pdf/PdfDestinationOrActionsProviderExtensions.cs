/*
 * Copies a destination (Dest) and an action dictionary (A) from one provider to another. With no
 * clone context, the source's objects are reused, and arrays and the action dictionary pass
 * through AsSettable(true). With a context, they are deep-cloned, either through a page clone
 * context or through the plain context's map. Any go-to-page-view action that refers to a named
 * destination then receives an explicit destination array cloned the same way.
 */
using System.Diagnostics.Contracts;
using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
  internal static class PdfDestinationOrActionsProviderExtensions
  {
    public static void CloneDestinationOrActions(
      this IPdfDestinationOrActionsProvider clone,
      IPdfDestinationOrActionsProvider source,
      PdfCloneContext context,
      bool usePageCloneContext = false)
    {
      Contract.Assert(clone != null);
      Contract.Assert(source != null);

      // Despite its name, destEntry holds the A (action) entry, and both branches use it.
      PdfBasicObject destEntry = source.AEntry;
      if (context == null)
      {
        PdfBasicObject dest = source.DestEntry;
        if (dest != null)
        {
          // Only array destinations go through AsSettable; a non-array destination object is
          // assigned as it is.
          clone.DestEntry = dest.ObjectType == PdfBasicObjectType.Array ? ((PdfArray)dest).AsSettable(true) : dest;
        }

        if (destEntry != null)
        {
          clone.AEntry = ((PdfDictionary)destEntry).AsSettable(true);
        }
      }
      else
      {
        PdfDestination destination = source.Destination;
        if (destination != null)
        {
          // The flag chooses the cloner: a PdfPageCloneContext wrapped around the context, or the
          // context's own map.
          clone.Destination = PdfDestination.FromArray(usePageCloneContext
            ? (PdfArray)new PdfPage.PdfPageCloneContext(context).GetOrClone((PdfBasicContainer)destination.array)
            : destination.array.Clone(context.GetOrClone));
        }

        if (destEntry != null)
        {
          clone.AEntry = usePageCloneContext
            ? new PdfPage.PdfPageCloneContext(context).GetOrClone((PdfBasicContainer)(PdfDictionary)destEntry).AsSettable(false)
            : ((PdfDictionary)destEntry).Clone(context.GetOrClone);
          // Iterates the actions of the freshly assigned clone dictionary, so fixes land on the
          // copies and not on the source.
          foreach (PdfAction action in clone.Actions)
          {
            if (action.ActionType == PdfActionType.GoToPageView)
            {
              PdfGoToPageViewAction gotoAction = (PdfGoToPageViewAction)action;
              PdfBasicObject outputIntentDestNameObject = gotoAction.DestinationNameObject;
              if (outputIntentDestNameObject != null)
              {
                // The name is looked up in the source document, where it was defined. If it does
                // not resolve, the action keeps its name reference unchanged.
                destination = PdfDestination.FromNameOrString(outputIntentDestNameObject, context.SourceDocument);
                if (destination != null)
                {
                  gotoAction.Destination = PdfDestination.FromArray(usePageCloneContext
                    ? (PdfArray)new PdfPage.PdfPageCloneContext(context).GetOrClone((PdfBasicContainer)destination.array)
                    : destination.array.Clone(context.GetOrClone));
                }
              }
            }
          }
        }
      }
    }
  }
}
