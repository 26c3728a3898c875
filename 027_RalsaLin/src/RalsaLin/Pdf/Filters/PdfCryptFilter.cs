/*
 * Represents the Crypt filter, whose DecodeParms name the crypt filter to apply, with Identity as
 * the default when no Name entry is present. The Name and CryptFilterName setters remove the entry
 * for Identity, and OptimizeDecodeParms drops a Type or Name entry that only restates its default.
 * Opening is allowed only when the filter is first in its collection, and then returns the stream
 * from CreateIdentityStream for the requested mode.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Pdf.Objects;


namespace RalsaLin.Pdf.Filters;

internal sealed class PdfCryptFilter : PdfFilter
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.Name, 46, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

	public override PdfFilterType FilterType => PdfFilterType.Crypt;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal PdfObjectType Type
	{
		get
		{
			return DecodeParms.GetTypeValue(false, true, PdfObjectType.CryptFilterDecodeParms).Value;
		}
		set
		{
			GetEditableDecodeParms().SetTypeValue(value, false, PdfObjectType.CryptFilterDecodeParms);
		}
	}

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	internal PdfName NameValue
	{
		get
		{
			return DecodeParms.GetValue<PdfName>(NameEntryInfo) ?? PdfEnum.GetName(PdfCryptFilterName.Identity);
		}
		private set
		{
			GetEditableDecodeParms()[NameEntryInfo] = value;
		}
	}

	public string Name
	{
		get
		{
			return NameValue?.ToString();
		}
		set
		{
			// Both null and "Identity" clear the entry; any other string is stored as a name.
			NameValue = ((value == null || !(value != "Identity")) ? null : PdfName.Create(value));
		}
	}

	public PdfCryptFilterName CryptFilterName
	{
		get
		{
			PdfName value = DecodeParms.GetValue<PdfName>(NameEntryInfo);
			if (value == null)
			{
				return PdfCryptFilterName.Identity;
			}
			// A name that matches no enum member yields the enum's default value.
			return PdfEnum.GetEnum<PdfCryptFilterName>(value).GetValueOrDefault();
		}
		set
		{
			GetEditableDecodeParms()[NameEntryInfo] = ((value != PdfCryptFilterName.Identity) ? PdfEnum.GetName(value) : null);
		}
	}

	internal PdfCryptFilter(PdfFilterCollection parent, int index)
		: base(parent, index)
	{
	}

	internal override bool OptimizeDecodeParms()
	{
		PdfDictionary decodeParms = DecodeParms;
		if (decodeParms == null || decodeParms.Count == 0)
		{
			return true;
		}
		PdfDictionary editableDecodeParms = null;
		// Both checks read the original dictionary, so an edit made to the editable copy doesn't
		// change the outcome of the second check.
		if (PdfEnum.GetName(PdfObjectType.CryptFilterDecodeParms).Equals(DecodeParms.TypeValue))
		{
			GetEditableDecodeParms(ref editableDecodeParms).TypeValue = null;
		}
		if (PdfEnum.GetName(PdfCryptFilterName.Identity).Equals(DecodeParms.GetValue<PdfName>(NameEntryInfo)))
		{
			editableDecodeParms = GetEditableDecodeParms(ref editableDecodeParms);
			editableDecodeParms[NameEntryInfo] = null;
		}
		return base.OptimizeDecodeParms();
	}

	internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
	{
		// This is checked here as well as in CanOpen, so a caller that skips CanOpen gets an
		// exception instead of a stream.
		if (Index != 0)
		{
			throw new InvalidOperationException("Crypt filter must be the first filter.");
		}
		return CreateIdentityStream(mode, baseStream);
	}

	internal override bool CanOpen(PdfStreamDataMode mode)
	{
		return Index == 0;
	}
}
