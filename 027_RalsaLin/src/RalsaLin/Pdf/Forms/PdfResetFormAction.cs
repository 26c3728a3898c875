/*
 * A reset-form action: Create builds a fresh action dictionary and stamps it with the ResetForm
 * type, while the factory registered in the static constructor wraps dictionaries already present
 * in a document. SelectedFields is built on first access over the same dictionary and reused
 * afterwards, so changes to it land in that dictionary.
 */
namespace RalsaLin.Pdf.Forms
{
    using System.Diagnostics;
    using Actions;
    using Objects;

    internal sealed class PdfResetFormAction : PdfAction
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFormActionSelectedFieldCollection selectedFields;

        internal static PdfResetFormAction Create()
        {
            var action = new PdfResetFormAction(PdfAction.CreateDictionary());
            action.Initialize();
            return action;
        }

        static PdfResetFormAction()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
                dictionary => new PdfResetFormAction(dictionary)));
        }

        private PdfResetFormAction(PdfDictionary dictionary) : base(dictionary) { }

        internal override void Initialize()
        {
            // Writes the action type into the dictionary; ActionType below returns the constant
            // without reading it back.
            SetActionType(PdfActionType.ResetForm);
        }

        public override PdfActionType ActionType => PdfActionType.ResetForm;

        public PdfFormActionSelectedFieldCollection SelectedFields => selectedFields ??
            (selectedFields = new PdfFormActionSelectedFieldCollection(dictionary));
    }
}
