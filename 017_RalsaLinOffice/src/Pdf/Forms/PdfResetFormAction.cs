/*
 * Represents a reset-form PDF action. Create builds a new dictionary, and Initialize stamps it
 * with the ResetForm action type, while the static constructor registers a factory that wraps
 * existing dictionaries. SelectedFields exposes the targeted fields through the action's own
 * dictionary.
 */
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Objects;



namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfResetFormAction : PdfAction
    {
        /// <summary>
        /// Created on first access to SelectedFields and cached after that.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFormActionSelectedFieldCollection? selectedFields;

        internal static PdfResetFormAction Create()
        {
            var result = new PdfResetFormAction(CreateDictionary());
            // Initialize must run so that the new dictionary records the ResetForm action type.
            result.Initialize();

            return result;
        }

        static PdfResetFormAction()
        {
            _ = PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfResetFormAction>(dictionary => new PdfResetFormAction(dictionary)));
        }

        [SuppressMessage("Style", "IDE0051:Remove unused private members", Justification = "Used by the registered factory method.")]
        private PdfResetFormAction(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        /// <inheritdoc />
        internal override void Initialize()
        {
            SetActionType(PdfActionType.ResetForm);
        }


        /// <inheritdoc />
        public override PdfActionType ActionType => PdfActionType.ResetForm;

        /// <summary>
        ///   Gets a collection of selected fields to operate on.
        /// </summary>
        public PdfFormActionSelectedFieldCollection SelectedFields => selectedFields ??= new PdfFormActionSelectedFieldCollection(dictionary);
    }
}
