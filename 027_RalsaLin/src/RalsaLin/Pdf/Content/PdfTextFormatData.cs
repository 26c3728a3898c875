/*
 * Holds the text part of a PDF graphics state: character and word spacing, horizontal scaling,
 * leading, font and size, rendering mode, rise and knockout. Setters store values through the base
 * class's Set helper and add a bit to an Entries mask that records what has been assigned. On top
 * of the raw values it derives a per-glyph displacement factor, an estimated space width, and a
 * text matrix built from size, scaling and rise. Size starts as NaN, meaning no size yet, and
 * equality and hashing treat two NaN sizes as equal. The sealed Initial instance supplies defaults
 * with an empty mask.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Native;

namespace RalsaLin.Pdf.Content;

internal sealed class PdfTextFormatData : PdfFormatData<PdfTextFormatData>
{
    /// <summary>
    /// One bit per settable group; Font and Size share the Font bit.
    /// </summary>
    [Flags]
    internal enum Entries
    {
        None = 0,
        CharacterSpacing = 0b0000_0001,
        WordSpacing = 0b0000_0010,
        HorizontalScaling = 0b0000_0100,
        Leading = 0b0000_1000,
        Font = 0b0001_0000,
        RenderingMode = 0b0010_0000,
        Rise = 0b0100_0000,
        Knockout = 0b1000_0000
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double characterSpacing;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double wordSpacing;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double horizontalScaling;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double leading;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double size;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double rise;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfBasicFont font;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfRenderingMode renderingMode;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private bool knockout;

    /// <summary>
    /// Bits are only added by setters and Set(Entries), never cleared.
    /// </summary>
    private Entries entries;

    //Do not allow external clients instantiate this
    private PdfTextFormatData()
    {
    }

    /// <inheritdoc />
    protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.Text;

    public double CharacterSpacing // Tc
    {
        get => characterSpacing;
        set
        {
            Set(ref characterSpacing, value);
            entries |= Entries.CharacterSpacing;
        }
    }

    public double WordSpacing // Tw
    {
        get => wordSpacing;
        set
        {
            Set(ref wordSpacing, value);
            entries |= Entries.WordSpacing;
        }
    }

    public double HorizontalScaling
    {
        get => horizontalScaling;
        set
        {
            Set(ref horizontalScaling, value);
            entries |= Entries.HorizontalScaling;
        }
    }

    public double Leading // TL
    {
        get => leading;
        set
        {
            Set(ref leading, value);
            entries |= Entries.Leading;
        }
    }

    public PdfBasicFont Font // Tf
    {
        get => font;
        set
        {
            Set(ref font, value);
            entries |= Entries.Font;
        }
    }

    public double Size
    {
        get => size;
        set
        {
            Set(ref size, value);
            // Marks the Font bit, not a separate one, so font and size count as a single entry.
            entries |= Entries.Font;
        }
    }

    public PdfRenderingMode RenderingMode // Tr
    {
        get => renderingMode;
        set
        {
            Set(ref renderingMode, value);
            entries |= Entries.RenderingMode;
        }
    }

    public double Rise // Ts
    {
        get => rise;
        set
        {
            Set(ref rise, value);
            entries |= Entries.Rise;
        }
    }

    public bool Knockout
    {
        get => knockout;
        set
        {
            Set(ref knockout, value);
            entries |= Entries.Knockout;
        }
    }

    /// <summary>
    /// Returns the font and its size together, matching how they share one entry bit.
    /// </summary>
    public PdfBasicFont GetFont(out double size)
    {
        size = this.size;
        return font;
    }

    /// <summary>
    /// Scales a size by 0.001 and, outside vertical writing mode, by horizontal scaling; NaN size
    /// yields NaN. Example: size 12, scaling 1 gives 0.012. A null font counts as horizontal.
    /// </summary>
    private double GetDisplacementFactor(double size) => double.IsNaN(size) ?
        double.NaN :
        (font != null && font.IsVerticalWritingMode ?
            size * 0.001 :
            size * 0.001 * horizontalScaling);

    public double DisplacementFactor => GetDisplacementFactor(size);

    /// <summary>
    /// Falls back to 225 when font is null, takes the absolute value, applies the factor, then
    /// 0.95. Example: no font, size 10, scaling 1 gives 225 × 0.01 × 0.95 = 2.1375.
    /// </summary>
    private double GetSpaceDisplacement(double size) =>
        Math.Abs(font?.SpaceDisplacement ?? 225) * GetDisplacementFactor(size) * 0.95;

    public double SpaceDisplacement => GetSpaceDisplacement(size);

    /// <summary>
    /// Uses upper / lower from the transform as the size when both factors are nonzero; otherwise
    /// falls back to the stored size so a zero factor cannot cause a division by zero.
    /// </summary>
    public double GetSpaceDisplacement(ref PdfMatrix transform)
    {
        transform.CalculateTextFactors(out double lower, out double upper);
        if (lower != 0 && upper != 0)
        {
            return GetSpaceDisplacement(upper / lower);
        }

        return GetSpaceDisplacement(size);
    }

    /// <summary>
    /// Defaults: no font and NaN size, scaling 1 (a factor, not a percentage), fill rendering,
    /// knockout on, and an empty mask.
    /// </summary>
    public static readonly PdfTextFormatData Initial = new PdfTextFormatData
    {
        characterSpacing = 0,
        wordSpacing = 0,
        horizontalScaling = 1,
        leading = 0,
        font = null,
        size = double.NaN,
        renderingMode = PdfRenderingMode.Fill,
        rise = 0,
        knockout = true,
        entries = Entries.None,
        IsSealed = true
    };

    /// <summary>
    /// Size × scaling horizontally, size vertically, shifted up by rise. Example: size 12, scaling
    /// 1, rise 2 gives (12, 0, 0, 12, 0, 2); with the initial NaN size the scale entries are NaN.
    /// </summary>
    public PdfMatrix Transform => new PdfMatrix(size * horizontalScaling, 0, 0, size, 0, rise);

    public bool IsSet(Entries entry) => (entries & entry) != 0;

    public bool IsNotSet(Entries entry) => (entries & entry) == 0;

    /// <summary>
    /// Marks an entry as set without changing its value.
    /// </summary>
    public void Set(Entries entry) => Set(ref entries, entries | entry);

    /// <inheritdoc />
    protected override bool EqualsData(PdfTextFormatData other) =>
        knockout == other.knockout &&
        renderingMode == other.renderingMode &&
        entries == other.entries &&
        ReferenceEquals(font, other.font) &&
        PdfDoubleComparer.Default.Equals(characterSpacing, other.characterSpacing) &&
        PdfDoubleComparer.Default.Equals(wordSpacing, other.wordSpacing) &&
        PdfDoubleComparer.Default.Equals(horizontalScaling, other.horizontalScaling) &&
        PdfDoubleComparer.Default.Equals(leading, other.leading) &&
        PdfDoubleComparer.Default.Equals(rise, other.rise) &&
        (double.IsNaN(size) ?
            double.IsNaN(other.size) :
            PdfDoubleComparer.Default.Equals(size, other.size));

    /// <inheritdoc />
    protected override void AddHashCodes(ref HashCode hashCode)
    {
        // Covers the same fields as EqualsData, with doubles hashed through the comparer used to
        // compare them.
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(characterSpacing));
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(wordSpacing));
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(horizontalScaling));
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(leading));
        hashCode.Add(font?.GetHashCode() ?? 0);
        // NaN sizes hash to 0, which keeps the hash consistent with EqualsData treating any two
        // NaN sizes as equal.
        hashCode.Add(double.IsNaN(size) ? 0 : PdfDoubleComparer.Default.GetHashCode(size));
        hashCode.Add(renderingMode.GetHashCode());
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(rise));
        hashCode.Add(knockout.GetHashCode());
        hashCode.Add(entries.GetHashCode());
    }

    /// <inheritdoc />
    protected override void CloneDeepMembers(PdfCloneContext context)
    {
        // Only the font needs deep cloning here; with a null context the font is left as it is.
        if (context != null)
        {
            font = font?.Clone(context);
        }
    }
} // PdfTextFormatData
