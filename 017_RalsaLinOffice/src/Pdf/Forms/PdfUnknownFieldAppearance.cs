/*
 * Appearance for unknown-type fields whose UpdateCore always throws NotSupportedException instead
 * of redrawing.
 */
using System;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfUnknownFieldAppearance : PdfFieldAppearance
    {
        public PdfUnknownFieldAppearance(PdfUnknownField field) : base(field)
        {
        }

        private protected override void UpdateCore()
        {
            throw new NotSupportedException();
        }
    }
}
