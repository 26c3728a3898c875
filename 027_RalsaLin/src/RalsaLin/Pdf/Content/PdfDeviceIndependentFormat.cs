/*
 * Wraps a content-format provider and exposes its device-independent settings as properties that
 * read and write the provider's DeviceIndependent members. Setters reject null where a value must
 * be present, and object-valued setters pass through CloneIfNeeded with the provider. SetData
 * replaces the provider's device-independent data with a clone, a cached instance or the Initial
 * data.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content;

internal sealed class PdfDeviceIndependentFormat
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private readonly IPdfContentFormatProvider provider;

	internal PdfDeviceIndependentFormat(IPdfContentFormatProvider provider)
	{
		this.provider = provider;
	}

	public PdfColorRenderingIntent RenderingIntent
	{
		get => provider.DeviceIndependentRenderingIntent;
		// The check looks at the wrapped Value, so an intent whose Value is null is rejected.
		set => provider.DeviceIndependentRenderingIntent = value.Value is null
			? throw new ArgumentNullException(nameof(value))
			: value;
	}

	public PdfBasicObject? BlendMode
	{
		get => provider.DeviceIndependentBlendMode;
		set => provider.DeviceIndependentBlendMode = value.CloneIfNeeded(provider);
	}

	public PdfBasicObject? SoftMask
	{
		get => provider.DeviceIndependentSoftMask;
		set => provider.DeviceIndependentSoftMask = value.CloneIfNeeded(provider);
	}

	public bool AlphaSource
	{
		get => provider.DeviceIndependentAlphaSource;
		set => provider.DeviceIndependentAlphaSource = value;
	}

	public PdfName BlackPointCompensation
	{
		get => provider.DeviceIndependentBlackPointCompensation;
		set => provider.DeviceIndependentBlackPointCompensation = value ?? throw new ArgumentNullException(nameof(value));
	}

	internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider? deviceIndependentFormatProvider)
	{
		PdfDeviceIndependentFormatData data;
		if (deviceIndependentFormatProvider is not null)
		{
			PdfDocument document = provider.Document;
			PdfDocument deviceIndependentDocument = deviceIndependentFormatProvider.Document;
			// A source in a different document is cloned through a context begun from that
			// document; a source in the same document supplies its cached data.
			if (document != deviceIndependentDocument)
			{
				data = deviceIndependentFormatProvider.FormatData.DeviceIndependent.Clone(document.BeginClone(deviceIndependentDocument));
			}
			else
			{
				data = PdfFormatHelper.GetCachedDeviceIndependentFormatData(deviceIndependentFormatProvider);
			}
		}
		else
		{
			data = PdfDeviceIndependentFormatData.Initial;
		}

		provider.DeviceIndependentData = data;
	}

	internal static void SetData(IPdfContentFormatProvider provider, PdfDeviceIndependentFormat? deviceIndependentFormat)
	{
		// A null format resets the provider to Initial.
		SetData(provider, deviceIndependentFormat?.provider);
	}
}
