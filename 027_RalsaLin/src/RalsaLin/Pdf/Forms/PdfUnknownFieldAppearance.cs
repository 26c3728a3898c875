/*
 * Appearance for unrecognized fields that cannot be regenerated, because UpdateCore always throws
 * NotSupportedException.
 */
using System;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfUnknownFieldAppearance : PdfFieldAppearance
    {
        #region Object model

        public PdfUnknownFieldAppearance(PdfUnknownField field) : base(field)
        {
        }

        #endregion

        #region Update

        private protected override void UpdateCore()
        {
            throw new NotSupportedException();
        }

        #endregion
    }
}
