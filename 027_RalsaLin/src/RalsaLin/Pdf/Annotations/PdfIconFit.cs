using System.Diagnostics;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations;

/// <summary>
/// Represents an icon fit dictionary.
/// </summary>
internal sealed class PdfIconFit: PdfObject {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public static readonly PdfPoint CenterAlignment = new(0.5, 0.5);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo
        SWEntryInfo = new("SW", PdfValueTypes.Name, PdfDictionarySubtype.FormField, PdfVersion.PDF_1_0),
        SEntryInfo = new("S", PdfValueTypes.Name, PdfDictionarySubtype.FormField, PdfVersion.PDF_1_0),
        AEntryInfo = new("A", PdfValueTypes.Array, PdfDictionarySubtype.FormField, PdfVersion.PDF_1_0),
        FBEntryInfo = new("FB", PdfValueTypes.Boolean, PdfDictionarySubtype.FormField, PdfVersion.PDF_1_0);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfName AName = PdfName.Intern("A");

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfNumber defaultAlignment = PdfNumber.Create(0.5);

    /// <summary>
    /// Registers the factory that wraps icon fit dictionaries found in the file.
    /// </summary>
    static PdfIconFit() => PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfIconFit>(dictionary => new PdfIconFit(dictionary)));

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfDictionary dictionary;

    private PdfIconFit(PdfDictionary dictionary) {
        this.dictionary = dictionary;
        this.dictionary.AttachedObject = this;
    }

    internal static PdfIconFit Create() => new(PdfDictionary.Create());

    /// <summary>
    /// Gets a dictionary that represents this icon fit dictionary.
    /// </summary>
    internal override PdfBasicCollection Source => dictionary;

    /// <summary>
    /// Gets a dictionary that represents this icon fit dictionary.
    /// </summary>
    internal override PdfDictionary Dictionary => dictionary;

    /// <summary>
    /// Gets or sets the condition that determines when the icon shall be scaled to fit the annotation bounds.
    /// </summary>
    public PdfScaleCondition ScaleCondition {
        // A missing or unrecognized SW name maps to the enum's zero value, and writing zero
        // removes the entry.
        get => PdfEnum.GetEnum<PdfScaleCondition>(dictionary.GetValue<PdfName>(SWEntryInfo)) ?? 0;
        set => dictionary[SWEntryInfo] = (PdfBasicObject?)(value != 0 ? PdfEnum.GetName(value) : null);
    }

    /// <summary>
    /// Gets or sets a value indicating whether to scale the icon proportionally when scaling it to fit the annotation
    /// bounds.
    /// </summary>
    public bool IsScaleProportional {
        // Only the name A turns proportional scaling off; a missing or other S value counts as
        // proportional.
        get => !AName.Equals(dictionary.GetValue<PdfName>(SEntryInfo));
        set => dictionary[SEntryInfo] = (PdfBasicObject?)(value ? null : AName);
    }

    /// <summary>
    /// Gets or sets an array of 2 numbers between (0.0,0.0) and (1.0,1.0) (from lower-left corner to the upper-right)
    /// indicating the place to be left unscaled. Ignored if <see cref="IsScaleProportional"/> is set to false. The
    /// center alignment is the default value; setting it removes the entry.
    /// </summary>
    public PdfPoint Alignment {
        get {
            if(AlignmentEntry is not { } array) {
                return CenterAlignment;
            }

            // Assumes the A array holds at least two numbers and casts them directly.
            return new(((PdfNumber)array[0]).Value, ((PdfNumber)array[1]).Value);
        }
        set {
            // The array is prepared and written before the center check, because the center value
            // then drops the whole entry.
            var array = SetAlignmentEntry();
            array[0] = PdfNumber.Create(value.X);
            array[1] = PdfNumber.Create(value.Y);
            if(value == CenterAlignment) {
                AlignmentEntry = null;
            }
        }
    }

    /// <summary>
    /// Gets or sets a value indicating whether all of the annotation's content, bounded by the insets of the
    /// appearance stream's bounding box, should be displayed, without regard to the appearance stream's content.
    /// </summary>
    public bool IsFitToBounds {
        get => dictionary.GetValue<PdfBoolean>(FBEntryInfo)?.Value ?? false;
        set => dictionary[FBEntryInfo] = (PdfBasicObject?)(value ? PdfBoolean.True : null);
    }

    /// <summary>
    /// Gets a value indicating whether this dictionary contains the default parameters, which allows it to be inlined.
    /// </summary>
    public bool IsDefault =>
        ScaleCondition == 0 &&
        IsScaleProportional == true &&
        Alignment == CenterAlignment &&
        !IsFitToBounds;

    private PdfArray? AlignmentEntry {
        get => dictionary.GetValue<PdfArray>(AEntryInfo);
        set => dictionary[AEntryInfo] = value;
    }

    /// <summary>
    /// Returns an A array that is safe to edit in place, creating one filled with 0.5, 0.5 when
    /// absent.
    /// </summary>
    private PdfArray SetAlignmentEntry() {
        var array = AlignmentEntry;
        if(array != null) {
            // An indirect array may be referenced elsewhere, so it is cloned and replaces the
            // entry before editing.
            if(array.Indirect != null) {
                AlignmentEntry = array = array.Clone(true);
            }
        } else {
            AlignmentEntry = array = PdfArray.Create(2);
            // The same shared 0.5 number is added twice, which only works while array slots are
            // replaced rather than changed.
            array.Add(defaultAlignment);
            array.Add(defaultAlignment);
        }
        return array;
    }
}
