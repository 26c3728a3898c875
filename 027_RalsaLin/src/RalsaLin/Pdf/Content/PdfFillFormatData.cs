/*
 * Holds the fill color as a color space plus a color value, together with a fill alpha and flags
 * for which of these were assigned. ColorSpace, ColorValue and Color all mark the same Color flag,
 * while Alpha marks its own. Initial uses the DeviceGray space with its initial value and an alpha
 * of 1.0.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Content.Colors;
using System;

namespace RalsaLin.Pdf.Content;

internal sealed class PdfFillFormatData : PdfFormatData<PdfFillFormatData>
{
	public static readonly PdfFillFormatData Initial = new()
	{
		colorSpace = PdfDeviceGrayColorSpace.Instance,
		colorValue = PdfDeviceGrayColorSpace.Instance.InitialValue,
		alpha = 1.0,
		entries = Entries.None,
		IsSealed = true,
	};

	[Flags]
	internal enum Entries
	{
		None = 0,

		Color = 1,
		Alpha = 2,
	}

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfColorSpace colorSpace;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfColorValue colorValue;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private double alpha;

	private Entries entries;

	private PdfFillFormatData()
	{
	}

	protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.Fill;

	public PdfColorSpace ColorSpace
	{
		get => colorSpace;
		set
		{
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

	public double Alpha
	{
		get => alpha;
		set
		{
			Set(ref alpha, value);
			entries |= Entries.Alpha;
		}
	}

	/// <summary>
	/// The getter builds a new PdfColor from the two fields on each call; the setter replaces the
	/// space and the value together.
	/// </summary>
	public PdfColor Color
	{
		get => new(colorSpace, colorValue);
		set
		{
			Set(ref colorSpace, value.Space);
			colorValue = value.Value;
			entries |= Entries.Color;
		}
	}

	/// <summary>
	/// True when the value is flagged initial or equals its space's InitialValue.
	/// </summary>
	public bool IsColorValueInitial => colorValue.IsInitial || colorValue.Equals(colorSpace.InitialValue);

	public bool IsSet(Entries entry) => (entries & entry) != 0;

	public bool IsNotSet(Entries entry) => (entries & entry) == 0;

	public void Set(Entries entry) => Set(ref entries, entries | entry);

	/// <summary>
	/// The color space must be the same instance; two separate space objects with equal content
	/// make the data unequal.
	/// </summary>
	protected override bool EqualsData(PdfFillFormatData other)
	{
		return entries == other.entries &&
			ReferenceEquals(colorSpace, other.colorSpace) &&
			PdfDoubleComparer.Default.Equals(alpha, other.alpha) &&
			colorValue.Equals(other.colorValue);
	}

	protected override void AddHashCodes(ref HashCode hashCode)
	{
		hashCode.Add(colorSpace.GetHashCode());
		colorValue.AddHashCodes(ref hashCode);
		hashCode.Add(PdfDoubleComparer.Default.GetHashCode(alpha));
		hashCode.Add(entries.GetHashCode());
	}

	protected override void CloneDeepMembers(PdfCloneContext? context)
	{
		if (context is not null)
		{
			// Space and value are cloned together by PdfColor.Clone; a null context keeps both
			// shared with the source.
			PdfColor.Clone(ref colorSpace, ref colorValue, context);
		}
	}
}
