using System.Diagnostics;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations;

/// <summary>
/// Represents a border style dictionary.
/// </summary>
internal sealed class PdfBorderStyleDictionary: PdfObject {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo
        WEntryInfo = new("W", PdfValueTypes.Number, PdfDictionarySubtype.BorderStyle, PdfVersion.PDF_1_0),
        SEntryInfo = new("S", PdfValueTypes.Name, PdfDictionarySubtype.Annotation, PdfVersion.PDF_1_0),
        DEntryInfo = new("D", PdfValueTypes.Array, PdfDictionarySubtype.Annotation, PdfVersion.PDF_1_0);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfLineDashPattern defaultDashPattern = new(0, new double[] { 3 });

    /// <summary>
    /// Registers the factory that wraps border style dictionaries found in the file.
    /// </summary>
    static PdfBorderStyleDictionary() => PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfBorderStyleDictionary>(dictionary => new PdfBorderStyleDictionary(dictionary)));

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfDictionary dictionary;

    private PdfBorderStyleDictionary(PdfDictionary dictionary) {
        this.dictionary = dictionary;
        this.dictionary.AttachedObject = this;
    }

    /// <summary>
    /// A new dictionary sets the solid pattern explicitly, because an absent D entry would read
    /// back as the 3-on, 3-off default dash.
    /// </summary>
    internal static PdfBorderStyleDictionary Create() => new(PdfDictionary.Create()) {
        DashPattern = PdfLineDashPatterns.Solid
    };

    /// <summary>
    /// Gets a dictionary that represents this border style dictionary.
    /// </summary>
    internal override PdfBasicCollection Source => dictionary;

    /// <summary>
    /// Gets a dictionary that represents this border style dictionary.
    /// </summary>
    internal override PdfDictionary Dictionary => dictionary;

    /// <summary>
    /// Gets or sets the border width, which must be expressed in default user space units. Corner radii are
    /// independent of border width. If set to zero, no border is drawn.
    /// </summary>
    public double Width {
        get => dictionary.GetValue<PdfNumber>(WEntryInfo)?.Value ?? 1D;
        // A width of 1 is the default and removes the entry; any other value, zero included, is
        // written out.
        set => dictionary[WEntryInfo] = (PdfBasicObject?)(value != 1D ? PdfNumber.Create(value) : null);
    }

    /// <summary>
    /// Gets or sets the border style.
    /// </summary>
    public PdfBorderStyle? Style {
        get => PdfEnum.GetEnum<PdfBorderStyle>(dictionary.GetValue<PdfName>(SEntryInfo));
        set => dictionary[SEntryInfo] = (PdfBasicObject?)(value != null ? PdfEnum.GetName(value.GetValueOrDefault()) : null);
    }

    /// <summary>
    /// Gets or sets the dash pattern. If the entry is absent, a dash of 3 units followed by a gap of 3 units is used.
    /// </summary>
    public PdfLineDashPattern DashPattern {
        // An absent D array yields the shared 3-unit default; a present one is read starting at
        // phase index 0.
        get => dictionary.GetValue<PdfArray>(DEntryInfo) is not { } array ? defaultDashPattern : PdfLineDashPattern.FromArray(array, 0);
        // Setting the default removes the entry; a pattern that converts to no array is stored as
        // an empty array, which differs from the default.
        set => dictionary[DEntryInfo] = value != defaultDashPattern ? value.ToArray() ?? PdfArray.Create() : null;
    }

    /// <summary>
    /// Gets a value indicating whether this dictionary contains the default parameters, which allows it to be inlined.
    /// </summary>
    public bool IsDefault => Width == 1D && Style == null && DashPattern == defaultDashPattern;
}
