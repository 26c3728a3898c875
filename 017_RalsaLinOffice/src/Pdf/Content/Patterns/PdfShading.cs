/*
 * Wraps a PDF shading dictionary and exposes its shading type and optional bounding box through
 * one wrapper class for every shading kind. The static constructor registers a factory that builds
 * a PdfShading around a dictionary. FromDictionaryInternal reuses an attached wrapper and
 * otherwise creates one through that factory. Copying into another document follows the same
 * verify-or-clone path that patterns use.
 */
namespace RalsaLin.Office.Pdf.Content.Patterns;

using Drawing.Mathematics;
using Pdf.Objects;

internal class PdfShading : PdfContentResource
{   [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected readonly PdfDictionary dictionary;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo ShadingTypeEntryInfo =
        new PdfDictionaryEntryInfo("ShadingType", PdfValueTypes.Number, 191, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo BBoxEntryInfo =
        new PdfDictionaryEntryInfo("BBox", PdfValueTypes.Array, 191, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

    internal sealed override PdfBasicCollection Source => this.dictionary;

    internal sealed override PdfDictionary Dictionary => this.dictionary;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected int ShadingType
    {
        get => this.dictionary.GetValue<PdfInteger>(ShadingTypeEntryInfo).Value;
        set => this.dictionary[ShadingTypeEntryInfo] = PdfInteger.Create(value);
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfRectangle? BoundingBox
    {
        // A missing BBox yields null. A present array gets one PdfRectangle attached to it, and
        // later reads reuse it.
        get => this.dictionary.GetValue<PdfArray>(BBoxEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
        // Assigning null removes the BBox entry.
        set => this.dictionary[BBoxEntryInfo] = value?.Source.AsSettable();
    }

    internal static PdfShading? FromDictionaryInternal(PdfDictionary dictionary)
    {
        if (dictionary.AttachedObject is { } attachedObject)
            return (PdfShading)attachedObject;

        // Shading types 1 through 7 all map to this single class. A value such as 0 or 8 returns
        // null.
        return dictionary.GetValue<PdfInteger>(ShadingTypeEntryInfo).Value switch
        {
            >= 1 and <= 7 => dictionary.GetOrCreateAttachedObject<PdfShading>(),
            _ => null
        };
    }

    /// <summary>
    /// Public entry point that rejects a null dictionary before the internal lookup runs.
    /// </summary>
    public static PdfShading? FromDictionary(PdfDictionary dictionary)
    {
        if (dictionary is null)
            throw new ArgumentNullException(nameof(dictionary));

        return FromDictionaryInternal(dictionary);
    }

    private protected PdfShading(PdfDictionary dictionary)
    {
        this.dictionary = dictionary;
        this.dictionary.AttachedObject = this;
    }

    private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
        => this.CloneIfNeeded(document);

    internal PdfShading CloneIfNeeded(PdfDocument document) =>
        VerifyOrSetOrClone(this.dictionary.StreamOrSelf, document, true, out var container) ?
            FromDictionaryInternal(container.ObjectType == PdfBasicObjectType.Stream ?
                ((PdfStream)container).Dictionary : (PdfDictionary)container)!
            :
            this;

    static PdfShading()
    {
        // Registers construction through the non-public constructor so that
        // GetOrCreateAttachedObject<PdfShading> can build instances.
        PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfShading(dictionary)));
    }
}
