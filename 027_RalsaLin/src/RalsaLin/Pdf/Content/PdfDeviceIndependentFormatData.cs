/*
 * Holds the device-independent graphics-state values, with an Entries bit set recording which ones
 * were assigned; each setter stores its value and then adds its flag. Equality and hashing include
 * the flags. Cloning with a context deep-copies only blendMode and softMask. The Initial instance
 * supplies the starting values with no flags set and is sealed.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Objects;
using System;

namespace RalsaLin.Pdf.Content;

internal sealed class PdfDeviceIndependentFormatData : PdfFormatData<PdfDeviceIndependentFormatData>
{
	/// <summary>
	/// Interned once and reused as the initial black-point compensation value.
	/// </summary>
	public static readonly PdfName DefaultName = PdfName.Intern("Default");

	/// <summary>
	/// IsSealed comes last so the cached hash reflects every field assigned before it.
	/// </summary>
	public static readonly PdfDeviceIndependentFormatData Initial = new()
	{ 
		renderingIntent = PdfEnum.GetName(PdfColorRenderingIntentType.RelativeColorimetric),
		blendMode = PdfName.Intern("Normal"),
		softMask = PdfName.Intern("None"),
		alphaSource = false,
		blackPointCompensation = DefaultName,
		entries = Entries.None,
		IsSealed = true,
	};

	[Flags]
	internal enum Entries
	{
		None = 0,

		RenderingIntent = 1,
		BlendMode = 2,
		SoftMask = 4,
		AlphaSource = 8,
		BlackPointCompensation = 16,
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfName renderingIntent;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfName blackPointCompensation;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfBasicObject? blendMode;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PdfBasicObject? softMask;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private bool alphaSource;

	/// <summary>
	/// Part of equality and hashing, so identical values with different assigned flags compare
	/// unequal.
	/// </summary>
	private Entries entries;

	private PdfDeviceIndependentFormatData()
	{
	}

	protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.DeviceIndependent;

	public PdfName RenderingIntent
	{
		get => renderingIntent;
		set
		{
			Set(ref renderingIntent, value);
			entries |= Entries.RenderingIntent;
		}
	}

	public PdfBasicObject? BlendMode
	{
		get => blendMode;
		set
		{
			Set(ref blendMode, value);
			entries |= Entries.BlendMode;
		}
	}

	public PdfBasicObject? SoftMask
	{
		get => softMask;
		set
		{
			Set(ref softMask, value);
			entries |= Entries.SoftMask;
		}
	}

	public bool AlphaSource
	{
		get => alphaSource;
		set
		{
			Set(ref alphaSource, value);
			entries |= Entries.AlphaSource;
		}
	}

	public PdfName BlackPointCompensation
	{
		get => blackPointCompensation;
		set
		{
			Set(ref blackPointCompensation, value);
			entries |= Entries.BlackPointCompensation;
		}
	}

	/// <summary>
	/// True if any bit of entry is set.
	/// </summary>
	public bool IsSet(Entries entry) => (entries & entry) != 0;

	public bool IsNotSet(Entries entry) => (entries & entry) == 0;

	/// <summary>
	/// Sets a flag without assigning a value.
	/// </summary>
	public void Set(Entries entry) => Set(ref entries, entries | entry);

	/// <summary>
	/// renderingIntent and blackPointCompensation are compared with instance Equals, so both must
	/// be non-null at this point; Initial sets both.
	/// </summary>
	protected override bool EqualsData(PdfDeviceIndependentFormatData other)
	{
		// blendMode and softMask are compared with static Equals, so a null field compares
		// instead of throwing.
		return alphaSource == other.alphaSource &&
			entries == other.entries &&
			renderingIntent.Equals(other.renderingIntent) &&
			blackPointCompensation.Equals(other.blackPointCompensation) &&
			Equals(blendMode, other.blendMode) &&
			Equals(softMask, other.softMask);
	}

	protected override void AddHashCodes(ref HashCode hashCode)
	{
		hashCode.Add(renderingIntent.GetHashCode());
		// The hash treats a null blendMode or softMask as zero.
		hashCode.Add(blendMode?.GetHashCode() ?? 0);
		hashCode.Add(softMask?.GetHashCode() ?? 0);
		hashCode.Add(alphaSource.GetHashCode());
		hashCode.Add(blackPointCompensation.GetHashCode());
		hashCode.Add(entries.GetHashCode());
	}

	protected override void CloneDeepMembers(PdfCloneContext? context)
	{
		// Without a context the clone shares blendMode and softMask with the source; the PdfName
		// fields are not cloned here.
		if (context is not null)
		{
			CloneField(ref blendMode, context);
			CloneField(ref softMask, context);
		}
	}
}
