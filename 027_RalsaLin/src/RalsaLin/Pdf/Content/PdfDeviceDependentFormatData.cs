/*
 * Holds one value for each device-dependent graphics-state setting, plus an Entries bit set that
 * records which settings have been assigned. Each property setter writes its field through the
 * base Set helper and then ORs in its flag, so a flag is set even when the new value equals the
 * old one. Equality and hashing cover both the values and the flags. Cloning with a context
 * deep-copies only the object-valued fields. The shared Initial instance starts with all flags
 * clear and is sealed.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
using System;

namespace RalsaLin.Pdf.Content;

internal sealed class PdfDeviceDependentFormatData : PdfFormatData<PdfDeviceDependentFormatData>
{
	/// <summary>
	/// IsSealed is listed last so the hash is computed after every field above has been assigned;
	/// smoothness starts as NaN, which equality and hashing handle specially.
	/// </summary>
	public static readonly PdfDeviceDependentFormatData Initial = new()
	{
		overprintFill = false,
		overprintStroke = false,
		overprintMode = 0,
		blackGeneration = null,
		undercolorRemoval = null,
		transfer = null,
		halftone = null,
		halftoneOrigin = null,
		flatness = 1,
		smoothness = double.NaN,
		entries = Entries.None,
		IsSealed = true,
	};

	[Flags]
	internal enum Entries
	{
		None = 0,

		OverprintFill = 1,
		OverprintStroke = 2,
		OverprintMode = 4,
		BlackGeneration = 8,
		UndercolorRemoval = 16,
		Transfer = 32,
		Halftone = 64,
		HalftoneOrigin = 128,
		Flatness = 256,
		Smoothness = 512,
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private bool overprintFill;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private bool overprintStroke;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private int overprintMode;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfBasicObject? blackGeneration;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfBasicObject? undercolorRemoval;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfBasicObject? transfer;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfBasicObject? halftone;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfPoint? halftoneOrigin;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private double flatness;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private double smoothness;

	/// <summary>
	/// Compared in EqualsData and hashed, so two instances with equal values but different assigned
	/// flags are not equal.
	/// </summary>
	private Entries entries;

	/// <summary>
	/// Private, so new instances come only from Initial inside this class or from the base Clone,
	/// which copies an existing instance.
	/// </summary>
	private PdfDeviceDependentFormatData()
	{
	}

	protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.DeviceDependent;

	public bool OverprintFill
	{
		get => overprintFill;
		set
		{
			Set(ref overprintFill, value);
			entries |= Entries.OverprintFill;
		}
	}

	public bool OverprintStroke
	{
		get => overprintStroke;
		set
		{
			Set(ref overprintStroke, value);
			entries |= Entries.OverprintStroke;
		}
	}

	public int OverprintMode
	{
		get => overprintMode;
		set
		{
			Set(ref overprintMode, value);
			entries |= Entries.OverprintMode;
		}
	}

	public PdfBasicObject? BlackGeneration
	{
		get => blackGeneration;
		set
		{
			Set(ref blackGeneration, value);
			entries |= Entries.BlackGeneration;
		}
	}

	public PdfBasicObject? UndercolorRemoval
	{
		get => undercolorRemoval;
		set
		{
			Set(ref undercolorRemoval, value);
			entries |= Entries.UndercolorRemoval;
		}
	}

	public PdfBasicObject? Transfer
	{
		get => transfer;
		set
		{
			Set(ref transfer, value);
			entries |= Entries.Transfer;
		}
	}

	public PdfBasicObject? Halftone
	{
		get => halftone;
		set
		{
			Set(ref halftone, value);
			entries |= Entries.Halftone;
		}
	}

	public PdfPoint? HalftoneOrigin
	{
		get => halftoneOrigin;
		set
		{
			Set(ref halftoneOrigin, value);
			entries |= Entries.HalftoneOrigin;
		}
	}

	public double Flatness
	{
		get => flatness;
		set
		{
			Set(ref flatness, value);
			entries |= Entries.Flatness;
		}
	}

	public double Smoothness
	{
		get => smoothness;
		set
		{
			Set(ref smoothness, value);
			entries |= Entries.Smoothness;
		}
	}

	/// <summary>
	/// True when any bit of entry is set, so a combined mask tests for at least one of its flags.
	/// </summary>
	public bool IsSet(Entries entry) => (entries & entry) != 0;

	/// <summary>
	/// True only when none of the bits in entry are set.
	/// </summary>
	public bool IsNotSet(Entries entry) => (entries & entry) == 0;

	/// <summary>
	/// Marks an entry as assigned without changing its value.
	/// </summary>
	public void Set(Entries entry) => Set(ref entries, entries | entry);

	/// <summary>
	/// Smoothness is checked for NaN first because NaN never compares equal to itself, so two NaN
	/// values count as equal here; the object-valued fields use the static Equals, which accepts
	/// null.
	/// </summary>
	protected override bool EqualsData(PdfDeviceDependentFormatData other)
	{
		return overprintFill == other.overprintFill &&
			overprintStroke == other.overprintStroke &&
			overprintMode == other.overprintMode &&
			entries == other.entries &&
			PdfDoubleComparer.Default.Equals(flatness, other.flatness) &&
			(double.IsNaN(smoothness)
				? double.IsNaN(other.smoothness)
				: PdfDoubleComparer.Default.Equals(smoothness, other.smoothness)) &&
			halftoneOrigin == other.halftoneOrigin &&
			Equals(blackGeneration, other.blackGeneration) &&
			Equals(undercolorRemoval, other.undercolorRemoval) &&
			Equals(transfer, other.transfer) &&
			Equals(halftone, other.halftone);
	}

	protected override void AddHashCodes(ref HashCode hashCode)
	{
		hashCode.Add(overprintFill.GetHashCode());
		hashCode.Add(overprintStroke.GetHashCode());
		hashCode.Add(overprintMode.GetHashCode());
		hashCode.Add(blackGeneration?.GetHashCode() ?? 0);
		hashCode.Add(undercolorRemoval?.GetHashCode() ?? 0);
		hashCode.Add(transfer?.GetHashCode() ?? 0);
		hashCode.Add(halftone?.GetHashCode() ?? 0);
		hashCode.Add(halftoneOrigin?.GetHashCode() ?? 0);
		hashCode.Add(PdfDoubleComparer.Default.GetHashCode(flatness));
		// NaN hashes to 0, which matches EqualsData treating any two NaN smoothness values as
		// equal.
		hashCode.Add(double.IsNaN(smoothness) ? 0 : PdfDoubleComparer.Default.GetHashCode(smoothness));
		hashCode.Add(entries.GetHashCode());
	}

	protected override void CloneDeepMembers(PdfCloneContext? context)
	{
		// With a null context the object fields stay shared with the source; halftoneOrigin and
		// the scalar fields keep the values copied by the base Clone.
		if (context is not null)
		{
			CloneField(ref blackGeneration, context);
			CloneField(ref undercolorRemoval, context);
			CloneField(ref transfer, context);
			CloneField(ref halftone, context);
		}
	}
}
