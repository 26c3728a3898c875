/*
 * Wraps a PostScript external object stream with subtype PS. Create builds a new stream and stamps
 * the subtype through Initialize, and the static constructor registers a factory so existing
 * stream dictionaries can be wrapped. Drawing adds a new group that holds a form element for this
 * object, with initial format data and the caller's transform. The object reports a zero size and
 * leaves the transform unchanged when asked to adjust it.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using RalsaLin.Office.Pdf;
    using RalsaLin.Office.Pdf.Objects;

    internal sealed class PdfPostScript :
        PdfExternalObject
    {
        internal static PdfPostScript Create()
        {
            var result = new PdfPostScript(PdfStream.Create().Dictionary);
            result.Initialize();
            return result;
        }

        static PdfPostScript()
        {
            // Runs when the type is first initialized and lets attached-object lookups create a
            // PdfPostScript from a stream dictionary.
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary<PdfPostScript>(
                    dictionary => new PdfPostScript(dictionary)));
        }

        private PdfPostScript(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        internal override void Initialize()
        {
            base.Initialize();
            this.Subtype = PdfObjectType.PS;
        }

        internal override string ResourceNamePrefix => "Ps";

        internal override PdfObjectType Subtype
        {
            get => this.GetSubtypeValue(true, false, PdfObjectType.PS);
            set => this.SetSubtypeValue(value, true, false, PdfObjectType.PS);
        }

        private protected override PdfSize ContentObjectSize =>
            new PdfSize(0, 0);

        private protected override void ContentObjectAdjustTransform(ref PdfMatrix transform)
        {
        }

        private protected override void ContentObjectDraw(
            PdfContentGroup content,
            ref PdfMatrix transform)
        {
            var group = content.Elements.AddGroup();
            var form = group.Elements.AddForm(this, PdfContentFormatData.Initial);
            // The form element is given the caller's transform as is; ContentObjectAdjustTransform
            // does nothing, so no scaling to a size is applied.
            form.transform = transform;
        }
    }
}
