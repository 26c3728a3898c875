/*
 * Appearance for annotations of unrecognised type, built on the annotation's dictionary, whose
 * update step does nothing.
 */
namespace RalsaLin.Pdf.Annotations
{
    /// <summary/>
    internal sealed class PdfUnknownAppearance : PdfAppearance
    {
        /// <summary/>
        internal PdfUnknownAppearance(PdfAnnotation annotation)
            : base(annotation.Dictionary)
        {
        }

        /// <summary>
        /// The empty body means an update leaves the existing appearance data unchanged.
        /// </summary>
        private protected override void UpdateCore()
        {
        }
    }
}
