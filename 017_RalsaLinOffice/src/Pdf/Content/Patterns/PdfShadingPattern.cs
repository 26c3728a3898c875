/*
 * Pattern whose painting is supplied by a referenced shading object, so it always reports itself
 * as colored. Its Shading entry may hold a stream or a plain dictionary, and the getter unwraps
 * either one into a PdfShading wrapper. The setter stores the shading only after it has been
 * copied into this pattern's document if needed.
 */
namespace RalsaLin.Office.Pdf.Content.Patterns;

using Pdf.Objects;

/// <summary>
///   Represents a shading pattern.
/// </summary>
internal sealed class PdfShadingPattern : PdfPattern
{   [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo ShadingEntryInfo =
        new PdfDictionaryEntryInfo("Shading", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 189, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    private PdfShadingPattern(PdfDictionary dictionary)
        : base(dictionary)
    {
    }

    /// <summary>
    /// Called to stamp a newly created pattern with the Shading pattern type.
    /// </summary>
    internal override void Initialize() =>
        this.PatternType = PdfPatternType.Shading;

    private protected sealed override bool IsColoredCore => true;

    /// <summary>
    ///   Gets or sets the shading object associated with this shading pattern.
    /// </summary>
    public PdfShading Shading
    {
        get => PdfShading.FromDictionaryInternal(this.dictionary[ShadingEntryInfo] is PdfStream stream ? stream.Dictionary : (PdfDictionary)this.dictionary[ShadingEntryInfo]!)!;
        set
        {
            if (value == null)
                throw new ArgumentNullException(nameof(value));

            // The shading is copied into this pattern's document when needed. The entry then holds
            // the indirect reference of its stream or dictionary when one exists, and otherwise
            // the object itself.
            this.dictionary[ShadingEntryInfo] = value.CloneIfNeeded(this.Document).Dictionary.StreamOrSelf.IndirectOrSelf;
        }
    }

    static PdfShadingPattern()
    {
        PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfShadingPattern(dictionary)));
    }
}
