/*
 * Base for text-like fields that draw through a shared PdfVariableTextAppearance, created on first
 * access and reused. MaxLen reads as null and rejects assignment unless a subclass overrides it.
 * UpdateAppearanceText redraws only the Tx text section, either for every variable-text widget
 * under the same parent or just for this field.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal abstract class PdfVariableTextField : PdfField
    {
        #region Fields

        #region Instance

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfVariableTextAppearance appearance;

        #endregion

        #endregion

        #region Constructors

        internal PdfVariableTextField(PdfDictionary dictionary) : base(dictionary)
        {
        }

        #endregion

        #region Properties

        #region Internal

        /// <summary>
        /// Specifies the maximum number of characters that may be entered in a text field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual int? MaxLen
        {
            // Null means no length limit, so PdfVariableTextAppearance neither truncates the text
            // nor draws comb cells.
            get => default;
            set => throw new NotSupportedException();
        }

        /// <summary>
        /// Gets or sets the value of the field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract string Text
        {
            get;
            set;
        }

        #endregion

        #region Public

        /// <summary>
        /// Gets the appearance of the current annotation.
        /// </summary>
        public PdfVariableTextAppearance Appearance
        {
            get => appearance ?? (appearance = new PdfVariableTextAppearance(this));
        }

        #endregion

        #region Private Protected

        #region Instance

        private protected override PdfAppearance AppearanceCore => Appearance;

        #endregion

        #endregion

        #endregion

        #region Methods

        #region Instance

        private protected void UpdateAppearanceText()
        {
            // Grouped widgets share one value, so each sibling's text section is redrawn,
            // including this one. Field objects of other types are skipped.
            if (IsGroupedWidget)
            {
                foreach (IPdfFieldObject widget in Parent.FieldObjects)
                    if (widget is PdfVariableTextField)
                        ((PdfVariableTextField)widget).Appearance.UpdateText();
            }
            else
                Appearance.UpdateText();
        }

        #endregion

        #endregion
    }
}
