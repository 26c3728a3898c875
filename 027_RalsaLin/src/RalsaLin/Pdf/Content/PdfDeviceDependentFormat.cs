/*
 * Exposes the device-dependent graphics-state settings of a content-format provider as validated
 * properties. Each getter reads the provider's matching DeviceDependent member, and each setter
 * checks its argument before writing it back. Object-valued setters pass the value through
 * CloneIfNeeded with the provider. The static SetData overloads replace the provider's whole
 * device-dependent data block, by reusing, cloning or resetting it depending on where the source
 * lives.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content;

internal sealed class PdfDeviceDependentFormat
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private readonly IPdfContentFormatProvider provider;

	internal PdfDeviceDependentFormat(IPdfContentFormatProvider provider)
	{
		this.provider = provider;
	}

	public bool OverprintFill
	{
		get => provider.DeviceDependentOverprintFill;
		set => provider.DeviceDependentOverprintFill = value;
	}

	public bool OverprintStroke
	{
		get => provider.DeviceDependentOverprintStroke;
		set => provider.DeviceDependentOverprintStroke = value;
	}

	public int OverprintMode
	{
		get => provider.DeviceDependentOverprintMode;
		// Only 0 and 1 are accepted; a value such as 2 or -1 throws ArgumentException.
		set => provider.DeviceDependentOverprintMode =
			(value is 0 or 1) ? value : throw new ArgumentException(Messages.ArgumentMustBeOneOfTheFollowing(0, 1), nameof(value));
	}

	public PdfBasicObject? BlackGeneration
	{
		get => provider.DeviceDependentBlackGeneration;
		set => provider.DeviceDependentBlackGeneration = value.CloneIfNeeded(provider);
	}

	public PdfBasicObject? UndercolorRemoval
	{
		get => provider.DeviceDependentUndercolorRemoval;
		set => provider.DeviceDependentUndercolorRemoval = value.CloneIfNeeded(provider);
	}

	public PdfBasicObject? Transfer
	{
		get => provider.DeviceDependentTransfer;
		set => provider.DeviceDependentTransfer = value.CloneIfNeeded(provider);
	}

	public PdfBasicObject? Halftone
	{
		get => provider.DeviceDependentHalftone;
		set => provider.DeviceDependentHalftone = value.CloneIfNeeded(provider);
	}

	public PdfPoint? HalftoneOrigin
	{
		get => provider.DeviceDependentHalftoneOrigin;
		// The getter can return null, as it does for the initial data, but the setter rejects
		// null.
		[param: DisallowNull]
		set => provider.DeviceDependentHalftoneOrigin = value ?? throw new ArgumentNullException(nameof(value));
	}

	public double Flatness
	{
		get => provider.DeviceDependentFlatness;
		// The check uses the result of PdfNumber.Verify but stores the original value; zero fails
		// the strict comparison and throws.
		set => provider.DeviceDependentFlatness = (PdfNumber.Verify(value) > 0) ? value : throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than or equal to zero.");
	}

	public double Smoothness
	{
		get => provider.DeviceDependentSmoothness;
		// Both bounds are inclusive, so a Verify result of exactly 0 or exactly 1 passes.
		set => provider.DeviceDependentSmoothness = (PdfNumber.Verify(value) is >= 0 and <= 1) ? value : throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(0, 1));
	}

	internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider? deviceDependentFormatProvider)
	{
		PdfDeviceDependentFormatData data;
		// A null source resets the provider to the shared Initial data rather than keeping its
		// current data.
		if (deviceDependentFormatProvider is not null)
		{
			PdfDocument document = provider.Document;
			PdfDocument deviceDependentDocument = deviceDependentFormatProvider.Document;
			// Data from another document is cloned through a context begun from that document, so
			// its container objects go through that context; within one document the source's
			// cached data instance is used instead.
			if (document != deviceDependentDocument)
			{
				data = deviceDependentFormatProvider.FormatData.DeviceDependent.Clone(document.BeginClone(deviceDependentDocument));
			}
			else
			{
				data = PdfFormatHelper.GetCachedDeviceDependentFormatData(deviceDependentFormatProvider);
			}
		}
		else
		{
			data = PdfDeviceDependentFormatData.Initial;
		}

		provider.DeviceDependentData = data;
	}

	internal static void SetData(IPdfContentFormatProvider provider, PdfDeviceDependentFormat? deviceDependentFormat)
	{
		// Unwraps the format to its provider; a null format leads to the Initial data.
		SetData(provider, deviceDependentFormat?.provider);
	}
}
