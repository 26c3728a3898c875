/*
 * Wraps an action dictionary whose S name matches none of the specific action classes. Its
 * ActionType is read back from the dictionary on each access rather than fixed.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Actions
{
    sealed class PdfUnknownAction : PdfAction
    {
        static PdfUnknownAction()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfUnknownAction(dictionary)));
        }

        private PdfUnknownAction(PdfDictionary dictionary) : base(dictionary)
        {
        }

        /// <inheritdoc />
        public override PdfActionType ActionType
        {
            get { return GetActionType(dictionary); }
        }
    }
}
