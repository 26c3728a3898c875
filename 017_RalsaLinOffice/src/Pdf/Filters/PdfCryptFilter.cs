/*
 * Exposes a crypt filter dictionary as typed properties. Each property reads or writes one entry
 * of the wrapped PdfDictionary, described by a static entry-info record. The dictionary's
 * AttachedObject points back at the wrapper, so the two stay paired. The static constructor
 * registers a factory that wraps dictionaries which are read in, using the private constructor. A
 * setter given its property's default value stores null instead, so default values stay out of the
 * written dictionary.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Extensions;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Filters
{
	internal sealed class PdfCryptFilter : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CFMEntryInfo = new PdfDictionaryEntryInfo("CFM",
			PdfValueTypes.Name, PdfBasicCollection.Options.None, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo AuthEventEntryInfo = new PdfDictionaryEntryInfo("AuthEvent",
			PdfValueTypes.Name, PdfBasicCollection.Options.None, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo LengthEntryInfo = new PdfDictionaryEntryInfo("Length",
			PdfValueTypes.Number, PdfBasicCollection.Options.None, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo EncryptMetadataEntryInfo = new PdfDictionaryEntryInfo(
			"EncryptMetadata", PdfValueTypes.Boolean, PdfBasicCollection.Options.ImplementsDefault,
			PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// Runs once before the type is first used. It registers the factory that builds a wrapper
		/// around an existing dictionary.
		/// </summary>
		[SuppressMessage("ReSharper", "ExplicitCallerInfoArgument")]
		static PdfCryptFilter()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(
				PdfObjectFactory.FromDictionary<PdfCryptFilter>(dictionary => new PdfCryptFilter(dictionary)));
		}

		[SuppressMessage("ReSharper", "ExplicitCallerInfoArgument")]
		private PdfCryptFilter(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			// Linking the dictionary back to this wrapper lets code that holds only the dictionary
			// reach the typed view.
			this.dictionary.AttachedObject = this;
		}

		public PdfCryptFilter() : this(PdfDictionary.Create(3))
		{
		}

		internal sealed override PdfBasicCollection Source => dictionary;
		internal sealed override PdfDictionary Dictionary => dictionary;

		internal override PdfObjectType Type
		{
			// When no Type entry is present, the getter falls back to CryptFilter.
			get => dictionary.GetTypeValue(false, true, PdfObjectType.CryptFilter).Value;
			set => dictionary.SetTypeValue(value, false, PdfObjectType.CryptFilter);
		}

		public PdfCryptFilterMethod CFM
		{
			// A missing entry reads as None. A name that does not map to the enum reads as the
			// enum's default value.
			get => ((PdfName)dictionary[CFMEntryInfo])?.GetEnum<PdfCryptFilterMethod>().GetValueOrDefault() ??
			       PdfCryptFilterMethod.None;
			// Setting None removes the entry instead of writing a name.
			set => dictionary[CFMEntryInfo] = value == PdfCryptFilterMethod.None
				? null
				: value.GetName();
		}

		public PdfAuthorizationEvent AuthEvent
		{
			get => ((PdfName)dictionary[AuthEventEntryInfo]).GetEnum<PdfAuthorizationEvent>() ??
			       default(PdfAuthorizationEvent);
			set => dictionary[AuthEventEntryInfo] = value == default(PdfAuthorizationEvent)
				? null
				: value.GetName();
		}

		public int? Length
		{
			get => dictionary.GetValue<PdfInteger>(LengthEntryInfo)?.Value;
			set => dictionary[LengthEntryInfo] = PdfInteger.Create(value);
		}

		public bool EncryptMetadata
		{
			get => ((PdfBoolean)dictionary[EncryptMetadataEntryInfo])?.Value ?? true;
			// Only false is stored, because an absent entry reads back as true. For example, after
			// setting true, reading gives true and the dictionary has no entry.
			set => dictionary[EncryptMetadataEntryInfo] = value ? null : PdfBoolean.False;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly PdfDictionary dictionary;
	}
}
