/*
 * Base for form fields whose value is variable text. It keeps one appearance object per field,
 * created on first use. MaxLen is unsupported unless a subclass overrides it. Text changes are
 * pushed to the appearance of every grouped widget of the same parent field.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Forms
{
    internal abstract class PdfVariableTextField : PdfField
    {
        internal PdfVariableTextField(Objects.PdfDictionary dictionary) : base(dictionary)
        {
        }



        #region Fields
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfVariableTextAppearance appearance;
        #endregion


        #region Properties
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract string Text { get; set; }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual int? MaxLen
        {
            get => null;
            // The base reports no maximum length and rejects setting one.
            set => throw new NotSupportedException();
        }


        /// <summary>
        /// Created on first access and then reused, so every caller shares the same instance.
        /// </summary>
        public PdfVariableTextAppearance Appearance => appearance ?? (appearance = new PdfVariableTextAppearance(this));

        private protected sealed override Annotations.PdfAppearance AppearanceCore => Appearance;
        #endregion


        #region Methods
        private protected void UpdateAppearanceText()
        {
            // For a grouped widget, every variable-text field object under the same parent is
            // refreshed so all its widgets show the same text. Field objects of other kinds are
            // skipped.
            if (IsGroupedWidget)
            {
                foreach (IPdfFieldObject fieldObject in Parent.FieldObjects)
                    if (fieldObject is PdfVariableTextField field)
                        field.Appearance.UpdateText();
            }
            else
                Appearance.UpdateText();
        }
        #endregion
    }
}
