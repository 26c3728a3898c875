/*
 * Groups a field's actions by trigger. The base collection is built over the field as its action
 * provider, which reads the A entry. Each trigger property creates, on first use, a collection
 * over one entry of the AA dictionary: D for MouseDown, E for MouseEnter, X for MouseExit, Fo for
 * OnFocus and Bl for OnBlur. The created collection is cached and returned on every later call.
 */
namespace RalsaLin.Office.Pdf.Forms
{
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using RalsaLin.Office.Pdf.Actions;
    using RalsaLin.Office.Pdf.Objects;

    internal sealed class PdfFieldActionCollection : PdfActionCollection
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfActionCollection mouseDown;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfActionCollection mouseEnter;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfActionCollection mouseExit;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfActionCollection onFocus;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfActionCollection onBlur;

        internal PdfFieldActionCollection(PdfField field)
            : base(field)
        {
        }

        /// <summary>
        /// Uses the widget's own Dictionary rather than FieldDictionary, so trigger actions stay on
        /// the widget even when it is grouped under a parent field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary AAEntryContainer => ((PdfField)actionProvider).Dictionary;

        /// <summary>
        /// Only the first call builds the wrapper; all later calls reuse it.
        /// </summary>
        public PdfActionCollection MouseDown
        {
            get
            {
                if (mouseDown == null)
                    mouseDown = new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.DEntryInfo));
                return mouseDown;
            }
        }

        public PdfActionCollection MouseEnter
        {
            get
            {
                if (mouseEnter == null)
                    mouseEnter = new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.EEntryInfo));
                return mouseEnter;
            }
        }

        public PdfActionCollection MouseExit
        {
            get
            {
                if (mouseExit == null)
                    mouseExit = new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.XEntryInfo));
                return mouseExit;
            }
        }

        public PdfActionCollection OnFocus
        {
            get
            {
                if (onFocus == null)
                    onFocus = new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.FoEntryInfo));
                return onFocus;
            }
        }

        public PdfActionCollection OnBlur
        {
            get
            {
                if (onBlur == null)
                    onBlur = new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.BlEntryInfo));
                return onBlur;
            }
        }
    }
}
