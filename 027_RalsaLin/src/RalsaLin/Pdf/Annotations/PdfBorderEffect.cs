using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations;

/// <summary>
/// Represents a border effect.
/// </summary>
internal sealed class PdfBorderEffect: PdfObject {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo
        SEntryInfo = new("S", PdfValueTypes.Name, PdfDictionarySubtype.Annotation, PdfVersion.PDF_1_0),
        IEntryInfo = new("I", PdfValueTypes.Number, PdfDictionarySubtype.Annotation, PdfVersion.PDF_1_0);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfName SName = PdfName.Intern("S"), CName = PdfName.Intern("C");

    /// <summary>
    /// The static constructor registers a factory so a dictionary read from the file can be wrapped
    /// in this type on demand.
    /// </summary>
    static PdfBorderEffect() => PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfBorderEffect>(dictionary => new PdfBorderEffect(dictionary)));

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfDictionary dictionary;

    private PdfBorderEffect(PdfDictionary dictionary) {
        this.dictionary = dictionary;
        // The dictionary keeps a back reference to its wrapper, so later lookups return this same
        // instance instead of building another.
        this.dictionary.AttachedObject = this;
    }

    internal static PdfBorderEffect Create() => new(PdfDictionary.Create());

    /// <summary>
    /// Gets a dictionary that represents this border effect.
    /// </summary>
    internal override PdfBasicCollection Source => dictionary;

    /// <summary>
    /// Gets a dictionary that represents this border effect.
    /// </summary>
    internal override PdfDictionary Dictionary => dictionary;

    /// <summary>
    /// Gets or sets a value indicating whether the surface of the annotation's bounding box should appear "cloudy"
    /// instead of being rendered as a rectangle.
    /// </summary>
    public bool IsCloudy {
        // A missing S entry reads as the S name, which never equals C, so an absent entry means
        // not cloudy.
        get => CName.Equals(dictionary.GetValue<PdfName>(SEntryInfo) ?? SName);
        // Clearing the flag removes the entry rather than writing the S name, keeping the
        // dictionary minimal.
        set => dictionary[SEntryInfo] = (PdfBasicObject?)(value ? CName : null);
    }

    /// <summary>
    /// Gets or sets the cloudy border intensity, which affects how much outer curves do the cloud bumps have. Must be
    /// a positive number, with zero indicating no effect.
    /// </summary>
    public double Intensity {
        get => dictionary.GetValue<PdfNumber>(IEntryInfo)?.Value ?? 0D;
        // Zero is the default and is stored by removing the entry, so the getter's fallback of
        // zero reads it back unchanged.
        set => dictionary[IEntryInfo] = (PdfBasicObject?)(value != 0D ? PdfNumber.Create(value) : null);
    }

    /// <summary>
    /// Gets a value indicating whether this dictionary contains the default parameters, which allows it to be inlined.
    /// </summary>
    public bool IsDefault => !IsCloudy && Intensity == 0D;
}
