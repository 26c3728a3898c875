/*
 * Stands for a form field whose type is not recognized. The static constructor registers a factory
 * that wraps a dictionary in this class. The appearance object is created on first access and
 * reused, and cloning yields null.
 */
using System.Diagnostics;

using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfUnknownField : PdfField
    {
        static PdfUnknownField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfUnknownField(dictionary)));
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfUnknownFieldAppearance appearance;

        internal PdfUnknownField(PdfDictionary dictionary) : base(dictionary)
        {
        }

        public override PdfFieldType FieldType => PdfFieldType.Unknown;

        /// <summary>
        /// Created on first access and then reused for the field's lifetime.
        /// </summary>
        private protected override PdfAppearance AppearanceCore => this.appearance ?? (this.appearance = new PdfUnknownFieldAppearance(this));

        /// <summary>
        /// Returns null, so no copy of an unknown field is made.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => null;
    }
}
