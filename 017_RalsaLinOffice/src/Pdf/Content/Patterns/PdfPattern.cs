/*
 * Wraps a PDF pattern dictionary and reads and writes its Type, PatternType and Matrix entries
 * directly in that dictionary. Each wrapper attaches itself to its dictionary. FromDictionary
 * therefore returns the wrapper already attached, or builds a tiling or shading subclass based on
 * the stored pattern type. Copying into a document goes through VerifyOrSetOrClone, and a wrapper
 * is then resolved from the dictionary of the resulting container.
 */
namespace RalsaLin.Office.Pdf.Content.Patterns;

using Mathematics;
using Pdf.Objects;

internal abstract class PdfPattern : PdfContentResource
{   [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected readonly PdfDictionary dictionary;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo PatternTypeEntryInfo =
        new PdfDictionaryEntryInfo("PatternType", PdfValueTypes.Number, 182, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo MatrixEntryInfo =
        new PdfDictionaryEntryInfo("Matrix", PdfValueTypes.Array, 183, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

    internal sealed override PdfBasicCollection Source => this.dictionary;

    internal sealed override PdfDictionary Dictionary => this.dictionary;

    internal sealed override PdfObjectType Type
    {
        get => this.GetTypeValue(optionalTypeValue: PdfObjectType.Pattern);
        set => this.SetTypeValue(value, optionalTypeValue: PdfObjectType.Pattern);
    }

    /// <summary>
    ///   Gets the pattern type, identifying the type of pattern object.
    /// </summary>
    public PdfPatternType PatternType
    {
        // The stored number is one-based and the enum is zero-based. A stored 1 reads as enum
        // value 0 and a stored 2 as 1, and the setter adds the one back.
        get => (PdfPatternType)(this.dictionary.GetValue<PdfInteger>(PatternTypeEntryInfo).Value - 1);
        internal set => this.dictionary[PatternTypeEntryInfo] = PdfInteger.Create((int)value + 1);
    }

    /// <summary>
    ///   Gets a value indicating whether the pattern is colored pattern; otherwise, <see langword="false"/>
    ///   indicating an uncolored pattern.
    /// </summary>
    public bool IsColored => this.IsColoredCore;

    public PdfMatrix Transform
    {
        get => PdfMatrix.FromArray((PdfArray)this.dictionary[MatrixEntryInfo]!);
        // Assigning the identity matrix stores null, which drops the entry instead of writing an
        // explicit identity array.
        set => this.dictionary[MatrixEntryInfo] = value == PdfMatrix.Identity ? null : value.ToArray();
    }

    internal static PdfPattern? FromDictionary(PdfDictionary dictionary)
    {
        if (dictionary.AttachedObject is { } attachedObject)
            return (PdfPattern)attachedObject;

        // Only stored types 1 and 2 produce a wrapper. Any other number, such as 3, returns null.
        return dictionary.GetValue<PdfInteger>(PatternTypeEntryInfo).Value switch
        {
            1 => dictionary.GetOrCreateAttachedObject<PdfTilingPattern>(),
            2 => dictionary.GetOrCreateAttachedObject<PdfShadingPattern>(),
            _ => null
        };
    }

    private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
        => this.CloneIfNeeded(document);

    internal PdfPattern CloneIfNeeded(PdfDocument document) =>
        VerifyOrSetOrClone(this.dictionary.StreamOrSelf, document, true, out var container) ?
            FromDictionary(container.ObjectType == PdfBasicObjectType.Stream ?
                ((PdfStream)container).Dictionary : (PdfDictionary)container)!
            :
            this;

    internal PdfPattern Clone(PdfCloneContext context)
    {
        // The clone context returns the copy it already made for this container or makes one, and
        // the wrapper is then resolved from the copy's dictionary.
        var container = context.GetOrClone(this.dictionary.StreamOrSelf);
        return FromDictionary(container.ObjectType == PdfBasicObjectType.Stream ?
            ((PdfStream)container).Dictionary : (PdfDictionary)container)!;
    }

    private protected PdfPattern(PdfDictionary dictionary)
    {
        this.dictionary = dictionary;
        // Attaching here lets later FromDictionary calls return this same instance instead of
        // building a second wrapper.
        this.dictionary.AttachedObject = this;
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private protected abstract bool IsColoredCore { get; }
}
