/*
 * Holds the stroke part of a PDF graphics state: color space and value, line width, cap, join,
 * miter limit, dash pattern, an adjustment flag and alpha. Each property setter stores its value
 * through the base class's Set helper and then records a bit in an Entries mask, so callers can
 * tell which settings were assigned and which still hold defaults. The sealed Initial instance
 * supplies the default values with an empty mask. Equality and hashing cover the values and the
 * mask, and deep cloning copies the color through a clone context.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Native;

namespace RalsaLin.Pdf.Content;

internal sealed class PdfStrokeFormatData : PdfFormatData<PdfStrokeFormatData>
{
    /// <summary>
    /// One bit per settable group; ColorSpace, ColorValue and Color all share the Color bit, so the
    /// mask cannot tell which of the three was assigned.
    /// </summary>
    [Flags]
    internal enum Entries
    {
        None = 0,
        Color = 0b0000_0001,
        Width = 0b0000_0010,
        LineCap = 0b0000_0100,
        LineJoin = 0b0000_1000,
        MiterLimit = 0b0001_0000,
        DashPattern = 0b0010_0000,
        IsAdjusted = 0b0100_0000,
        Alpha = 0b1000_0000
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfColorSpace colorSpace;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfColorValue colorValue;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double width;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double miterLimit;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private double alpha;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfLineCap lineCap;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfLineJoin lineJoin;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfLineDashPattern dashPattern;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private bool isAdjusted;

    /// <summary>
    /// Bits are only ever added by the setters and Set(Entries), never cleared, so a bit stays set
    /// even if the value is later set back to its default.
    /// </summary>
    private Entries entries;

    private PdfStrokeFormatData()
    {
    }

    /// <inheritdoc />
    protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.Stroke;

    public PdfColorSpace ColorSpace
    {
        get => colorSpace;
        set
        {
            // Each setter follows the same order: store through Set first, then mark the bit.
            Set(ref colorSpace, value);
            entries |= Entries.Color;
        }
    }

    public PdfColorValue ColorValue
    {
        get => colorValue;
        set
        {
            Set(ref colorValue, value);
            entries |= Entries.Color;
        }
    }

    public double Width
    {
        get => width;
        set
        {
            Set(ref width, value);
            entries |= Entries.Width;
        }
    } // w

    public PdfLineCap LineCap
    {
        get => lineCap;
        set
        {
            Set(ref lineCap, value);
            entries |= Entries.LineCap;
        }
    } // J

    public PdfLineJoin LineJoin
    {
        get => lineJoin;
        set
        {
            Set(ref lineJoin, value);
            entries |= Entries.LineJoin;
        }
    } // j

    public double MiterLimit
    {
        get => miterLimit;
        set
        {
            Set(ref miterLimit, value);
            entries |= Entries.MiterLimit;
        }
    } // M

    public PdfLineDashPattern DashPattern
    {
        get => dashPattern;
        set
        {
            Set(ref dashPattern, value);
            entries |= Entries.DashPattern;
        }
    } // d

    public bool IsAdjusted
    {
        get => isAdjusted;
        set
        {
            Set(ref isAdjusted, value);
            entries |= Entries.IsAdjusted;
        }
    }

    public double Alpha
    {
        get => alpha;
        set
        {
            Set(ref alpha, value);
            entries |= Entries.Alpha;
        }
    }

    public PdfColor Color
    {
        // Builds a new PdfColor from the two separate fields on every read.
        get => new PdfColor(colorSpace, colorValue);
        set
        {
            Set(ref colorSpace, value.Space);
            colorValue = value.Value;
            entries |= Entries.Color;
        }
    }

    /// <summary>
    /// True when the stored value reports itself as initial, or when it equals the initial value of
    /// the current color space.
    /// </summary>
    public bool IsColorValueInitial => colorValue.IsInitial || colorValue.Equals(colorSpace.InitialValue);

    /// <summary>
    /// Default stroke state: gray color space with its initial value, width 1, butt caps, miter
    /// joins, miter limit 10, solid dash, alpha 1, and an empty mask so nothing counts as
    /// explicitly set.
    /// </summary>
    public static readonly PdfStrokeFormatData Initial = new PdfStrokeFormatData
    {
        colorSpace = PdfDeviceGrayColorSpace.Instance,
        colorValue = PdfDeviceGrayColorSpace.Instance.InitialValue,
        width = 1,
        lineCap = PdfLineCap.Butt,
        lineJoin = PdfLineJoin.Miter,
        miterLimit = 10,
        dashPattern = PdfLineDashPatterns.Solid,
        isAdjusted = false,
        alpha = 1,
        entries = Entries.None,
        IsSealed = true
    };

    public bool IsSet(Entries entry) => (entries & entry) != 0;

    public bool IsNotSet(Entries entry) => (entries & entry) == 0;

    /// <summary>
    /// Marks an entry as set without touching its value, routed through Set like the other writes.
    /// </summary>
    public void Set(Entries entry) => Set(ref entries, entries | entry);

    /// <inheritdoc />
    protected override bool EqualsData(PdfStrokeFormatData other) =>
        isAdjusted == other.isAdjusted &&
        lineCap == other.lineCap &&
        lineJoin == other.lineJoin &&
        entries == other.entries &&
        ReferenceEquals(colorSpace, other.colorSpace) &&
        PdfDoubleComparer.Default.Equals(width, other.width) &&
        PdfDoubleComparer.Default.Equals(miterLimit, other.miterLimit) &&
        PdfDoubleComparer.Default.Equals(alpha, other.alpha) &&
        dashPattern == other.dashPattern &&
        colorValue.Equals(other.colorValue);

    /// <inheritdoc />
    protected override void AddHashCodes(ref HashCode hashCode)
    {
        // Hashes the same fields that EqualsData compares, with the doubles hashed through the
        // same comparer used to compare them.
        hashCode.Add(colorSpace.GetHashCode());
        colorValue.AddHashCodes(ref hashCode);
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(width));
        hashCode.Add(lineCap.GetHashCode());
        hashCode.Add(lineJoin.GetHashCode());
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(miterLimit));
        hashCode.Add(dashPattern.GetHashCode());
        hashCode.Add(isAdjusted.GetHashCode());
        hashCode.Add(PdfDoubleComparer.Default.GetHashCode(alpha));
        // The mask is part of both equality and the hash, so two instances with identical values
        // but different set bits are unequal.
        hashCode.Add(entries.GetHashCode());
    }

    /// <inheritdoc />
    protected override void CloneDeepMembers(PdfCloneContext context)
    {
        // With a null context nothing is deep-cloned and the color fields are left as they are.
        if (context != null)
        {
            PdfColor.Clone(ref colorSpace, ref colorValue, context);
        }
    }
} // PdfStrokeFormatData
