/*
 * Represents a PostScript external object. Create builds it on a new stream and sets its subtype
 * to PS, and the static constructor registers a factory so dictionaries can be wrapped as this
 * type. Drawing adds a form element that refers to this object rather than producing geometry.
 */
namespace RalsaLin.Pdf.Content;
internal sealed class PdfPostScript : PdfExternalObject
{
    internal static PdfPostScript Create()
    {
        var result = new PdfPostScript(RalsaLin.Pdf.Objects.PdfStream.Create().Dictionary);
        result.Initialize();
        return result;
    }
    static PdfPostScript()
    { RalsaLin.Pdf.Objects.PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfPostScript(dictionary))); }
    private PdfPostScript(RalsaLin.Pdf.Objects.PdfDictionary dictionary)
        : base(dictionary)
    { }

    internal override void Initialize()
    {
        base.Initialize();
        this.Subtype = PdfObjectType.PS;
    }
    internal override string ResourceNamePrefix => "Ps";
    internal override PdfObjectType Subtype
    {
        get => RalsaLin.Pdf.Objects.PdfObjectExtensions.GetSubtypeValue(this, true, false, PdfObjectType.PS);
        set => RalsaLin.Pdf.Objects.PdfObjectExtensions.SetSubtypeValue(this, value, true, false, PdfObjectType.PS);
    }
    /// <summary>
    /// A zero size and a transform adjustment that does nothing give the object no extent of its
    /// own.
    /// </summary>
    private protected override PdfSize ContentObjectSize => new PdfSize(0, 0);
    private protected override void ContentObjectAdjustTransform(ref PdfMatrix transform)
    { }
    /// <summary>
    /// The form element sits in its own new group and carries the given transform together with the
    /// initial format data.
    /// </summary>
    private protected override void ContentObjectDraw(PdfContentGroup content, ref PdfMatrix transform)
    { content.Elements.AddGroup().Elements.AddForm(this, PdfContentFormatData.Initial).transform = transform; }
}
