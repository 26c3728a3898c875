/*
 * Appearance settings for a field widget, built over the field's dictionary. DA and Q are read
 * through the field's Parent chain, so a widget without its own value reports the nearest
 * ancestor's. Writes go to the base implementation.
 */
namespace RalsaLin.Office.Pdf.Forms
{
    using System.Diagnostics;
    using RalsaLin.Office.Pdf.Annotations;
    using RalsaLin.Office.Pdf.Objects;

    internal abstract class PdfFieldAppearance : PdfAppearance
    {
        #region methods

        #region constructors

        private protected PdfFieldAppearance(PdfField field)
            : base(field.Dictionary)
        {
        }

        #endregion

        #endregion

        #region properties

        #region dynamic

        /// <summary>
        /// The underlying annotation must be a PdfField, otherwise this cast fails.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual PdfField Field
        {
            get
            {
                return (PdfField)Annotation;
            }
        }

        public int Orientation
        {
            get
            {
                return OrientationCore;
            }

            set
            {
                OrientationCore = value;
            }
        }

        #endregion

        #region internal

        #region dynamic

        /// <summary>
        /// Reads are inherited through the field, but writes go only through base.DA, so a value
        /// read from a parent is not copied down by reading it.
        /// </summary>
        internal sealed override PdfString DA
        {
            get
            {
                return (PdfString)Field.GetInheritableValue(DAEntryInfo);
            }

            set
            {
                base.DA = value;
            }
        }

        internal sealed override int? Q
        {
            get
            {
                return ((PdfInteger)Field.GetInheritableValue(QEntryInfo))?.Value;
            }

            set
            {
                base.Q = value;
            }
        }

        #endregion

        #endregion

        #endregion
    }
}
