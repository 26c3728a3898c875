/*
 * Tiling pattern that is itself a content stream. Its dictionary belongs to a parent stream that
 * serves as the pattern's contents, and it carries its own Resources entry. Besides the paint and
 * tiling types, it exposes the tile bounding box and the horizontal and vertical step between
 * tiles. Content is edited through a lazily created PdfContent. Assigning content writes its
 * elements through PdfContentProviderHelper and discards the cached editor, so the next read
 * starts from what was stored.
 */
namespace RalsaLin.Office.Pdf.Content.Patterns;

using Drawing.Mathematics;
using Pdf.Objects;

internal sealed class PdfTilingPattern : PdfPattern, IPdfContentProvider, IPdfContentResourcesProvider
{   [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo PaintTypeEntryInfo =
        new PdfDictionaryEntryInfo("PaintType", PdfValueTypes.Number, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo TilingTypeEntryInfo =
        new PdfDictionaryEntryInfo("TilingType", PdfValueTypes.Number, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo BBoxEntryInfo =
        new PdfDictionaryEntryInfo("BBox", PdfValueTypes.Array, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo XStepEntryInfo =
        new PdfDictionaryEntryInfo("XStep", PdfValueTypes.Number, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo YStepEntryInfo =
        new PdfDictionaryEntryInfo("YStep", PdfValueTypes.Number, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo ResourcesEntryInfo =
        new PdfDictionaryEntryInfo("Resources", PdfValueTypes.Dictionary, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfContent? content;

    static PdfTilingPattern()
    {
        PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfTilingPattern(dictionary)));
    }

    private PdfTilingPattern(PdfDictionary dictionary)
        : base(dictionary)
    {
    }

    internal override void Initialize() =>
        this.PatternType = PdfPatternType.Tiling;

    public PdfContent Content
    {
        get => this.content ??= new PdfContent(this);
        internal set
        {
            // Non-null content is written element by element into the stream. Null clears the
            // stream contents.
            if (value is not null)
            {
                value.AcceptFontFaceChanges();
                PdfContentProviderHelper.WriteContentElements(this, value.Elements);
            }
            else
                PdfContentProviderHelper.ClearContent(this);

            // Clearing the cache makes the next Content read build a new editor over the written
            // stream rather than return the assigned instance.
            this.content = null;
        }
    }

    private protected sealed override bool IsColoredCore => this.IsColored;

    /// <summary>
    ///   Gets a value indicating whether the pattern is colored pattern; otherwise, <see langword="false"/>
    ///   indicating an uncolored pattern.
    /// </summary>
    public bool IsColored
    {
        // PaintType 1 means colored and 2 means uncolored. Any other stored number is treated as
        // colored.
        get => this.dictionary.GetValue<PdfInteger>(PaintTypeEntryInfo).Value switch
        {
            1 => true,
            2 => false,
            _ => true
        };
        // Writes back the same numbering: true stores 1 and false stores 2.
        set => this.dictionary[PaintTypeEntryInfo] = PdfInteger.Create(value ? 1 : 2);
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int TilingType
    {
        get => this.dictionary.GetValue<PdfInteger>(TilingTypeEntryInfo).Value;
        set => this.dictionary[TilingTypeEntryInfo] = PdfInteger.Create(value);
    }

    /// <summary>
    /// A missing BBox yields null. Assigning null removes the entry even though it is marked
    /// required.
    /// </summary>
    public PdfRectangle? BoundingBox
    {
        get => this.dictionary.GetValue<PdfArray>(BBoxEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
        set => this.dictionary[BBoxEntryInfo] = value?.Source.AsSettable();
    }

    public void SetBoundingBox(double left, double bottom, double right, double top) =>
        this.BoundingBox = PdfRectangle.Create(left, bottom, right, top);

    public double XStep
    {
        get => ((PdfNumber)this.dictionary[XStepEntryInfo]!).Value;
        // Only exactly zero is rejected. Negative and fractional steps are stored as given.
        set => this.dictionary[XStepEntryInfo] = value != 0 ? PdfNumber.Create(value) :
            throw new ArgumentException("Argument is zero.", nameof(value));
    }

    public double YStep
    {
        get => ((PdfNumber)this.dictionary[YStepEntryInfo]!).Value;
        set => this.dictionary[YStepEntryInfo] = value != 0 ? PdfNumber.Create(value) :
            throw new ArgumentException("Argument is zero.", nameof(value));
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfContentResources Resources
    {
        // Reading requires the Resources entry to be present; the resources object is attached to
        // its dictionary and reused.
        get => ((PdfDictionary)this.dictionary[ResourcesEntryInfo]!).GetOrCreateAttachedObject<PdfContentResources>();
        // Assigning null removes the Resources entry.
        set => this.dictionary[ResourcesEntryInfo] = value?.Dictionary.AsSettable();
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfContentResources IPdfContentResourcesProvider.Resources => this.Resources;

    #region Implementation of IPdfContentProvider

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfBasicContainer IPdfContentProvider.Contents
    {
        // The contents are the stream that owns this dictionary, and they cannot be replaced
        // through this interface.
        get => this.dictionary.ParentStream!;
        set => throw new NotSupportedException();
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IPdfContentProvider.IsSelfContained => true;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IPdfContentProvider.CanBreak => false;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    bool IPdfContentProvider.HasInheritedResources => false;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfDocument? IPdfContentProvider.Document => (PdfDocument?)this.dictionary.Root?.AttachedObject;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    PdfContentEditMode IPdfContentProvider.EditMode => PdfContentEditMode.Explicit;

    void IPdfContentProvider.SetResources(PdfContentResources? value) =>
        this.Resources = value;

    #endregion
}
