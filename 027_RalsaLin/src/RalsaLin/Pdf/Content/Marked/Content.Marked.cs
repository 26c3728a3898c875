/*
 * Wraps the property list of a marked-content sequence as a content resource backed by a
 * dictionary or an array, and defines the tag that names such a sequence. FromDictionaryOrArray
 * reuses any object already attached to the source and hands dictionaries typed OCG or OCMD to the
 * optional-content wrappers. Otherwise it attaches a new wrapper to the source. The typed
 * properties all read and write through DictionaryOrDefault, so an array source falls back to the
 * shared empty read-only dictionary. CloneIfNeeded then chooses between dropping empty properties,
 * reusing or freezing them, and verifying or copying them for a target document.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Marked
{
	internal sealed class PdfContentMarkProperties: PdfContentResource
	{
		/// <summary>
		/// The backing dictionary or array; the private constructor attaches this instance to it,
		/// but the optional-content constructor does not, which makes CanBeInlined false for that
		/// view.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly PdfBasicCollection source;

		internal override PdfBasicCollection Source
			=> source;

		internal override PdfDictionary Dictionary
			=> DictionaryOrDefault;

		/// <summary>
		/// Type values that FromDictionaryOrArray checks to route a dictionary to an
		/// optional-content wrapper.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfObjectType[] optionalContentTypes = new PdfObjectType[]
		{
			PdfObjectType.OCG,
			PdfObjectType.OCMD
		};

		/// <summary>
		/// Shared read-only instance whose empty dictionary DictionaryOrDefault returns whenever
		/// the source is not a dictionary.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfContentMarkProperties EmptyReadOnly = Create(true);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDictionary DictionaryOrDefault
			=> source.ObjectType == PdfBasicObjectType.Dictionary ? (PdfDictionary)source : (PdfDictionary)EmptyReadOnly.source;

		/// <summary>
		/// True only when this wrapper owns its source, the source is a dictionary and no
		/// descendant is indirect.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool CanBeInlined
			=> ReferenceEquals(source.AttachedObject, this) && source.ObjectType == PdfBasicObjectType.Dictionary && !source.HasIndirectDescendants();

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfOptionalContent OptionalContent
			=> source.AttachedObject as PdfOptionalContent;

		/// <summary>
		/// An array source never counts as empty here, even when it has no items.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsEmpty
			=> source.ObjectType == PdfBasicObjectType.Dictionary && source.Count == 0;

		/// <summary>
		/// Descriptors for the optional entries read and written by the typed properties below.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo MCIDEntryInfo = new PdfDictionaryEntryInfo("MCID", PdfValueTypes.Number, 568, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo LangEntryInfo = new PdfDictionaryEntryInfo("Lang", PdfValueTypes.String, 619, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo AltEntryInfo = new PdfDictionaryEntryInfo("Alt", PdfValueTypes.String, 622, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ActualTextEntryInfo = new PdfDictionaryEntryInfo("ActualText", PdfValueTypes.String, 623, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo EEntryInfo = new PdfDictionaryEntryInfo("E", PdfValueTypes.String, 624, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo TagSuspectEntryInfo = new PdfDictionaryEntryInfo("TagSuspect", PdfValueTypes.Name, 586, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfName orderingName = PdfName.Intern("Ordering");

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int? MarkedContentId
		{
			// Yields null when the MCID entry is absent.
			get => DictionaryOrDefault.GetValue<PdfInteger>(MCIDEntryInfo)?.Value;
			set => DictionaryOrDefault[MCIDEntryInfo] = PdfInteger.Create(value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfLanguage? Language
		{
			get
			{
				// An absent Lang entry yields null, so Language is null too.
				var language = (PdfString)DictionaryOrDefault[LangEntryInfo];

				return language != null ? (PdfLanguage?)new PdfLanguage(language) : null;
			}

			set => DictionaryOrDefault[LangEntryInfo] = value?.Value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string AlternativeDescription
		{
			get => ((PdfString)DictionaryOrDefault[AltEntryInfo])?.ToString();
			set => DictionaryOrDefault[AltEntryInfo] = PdfString.CreateOrNull(value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string ReplacementText
		{
			get => ((PdfString)DictionaryOrDefault[ActualTextEntryInfo])?.ToString();
			set => DictionaryOrDefault[ActualTextEntryInfo] = PdfString.CreateOrNull(value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string ExpansionText
		{
			get => ((PdfString)DictionaryOrDefault[EEntryInfo])?.ToString();
			set => DictionaryOrDefault[EEntryInfo] = PdfString.CreateOrNull(value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool TagSuspectOrdering
		{
			// True only when the entry equals the interned Ordering name; setting false writes
			// null to the entry.
			get => orderingName.Equals(DictionaryOrDefault[TagSuspectEntryInfo]);
			set => DictionaryOrDefault[TagSuspectEntryInfo] = value ? orderingName : null;
		}

		internal static PdfContentMarkProperties Create(bool readOnly = false)
		{
			// The wrapper is initialized before it is optionally made read-only.
			var container = new PdfContentMarkProperties(PdfDictionary.Create());
			container.Initialize();

			if (readOnly)
				container.SetReadOnly();

			return container;
		}

		internal static PdfContentMarkProperties FromDictionaryOrArray(PdfBasicCollection source)
		{
			// An already attached wrapper is returned, so repeated calls on one source give the
			// same object; optional content supplies its own view.
			switch (source.AttachedObject)
			{
			case PdfContentMarkProperties result:
				return result;
			case PdfOptionalContent optionalContent:
				return optionalContent.AsContentMarkProperties();
			}

			// Only OCG and OCMD types are routed; any other dictionary or an array falls through
			// to a new wrapper.
			if (source is PdfDictionary dictionary)
				switch (dictionary.GetTypeValue(false, false, optionalContentTypes))
				{
				case PdfObjectType.OCG:
					return dictionary.GetOrCreateAttachedObject<PdfOptionalContentGroup>().AsContentMarkProperties();
				case PdfObjectType.OCMD:
					return dictionary.GetOrCreateAttachedObject<PdfOptionalContentMembership>().AsContentMarkProperties();
				}

			return new PdfContentMarkProperties(source);
		}

		private PdfContentMarkProperties(PdfBasicCollection source)
		{
			this.source = source;
			this.source.AttachedObject = this;
		}

		internal PdfContentMarkProperties(PdfOptionalContent optionalContent)
			=> source = optionalContent.Dictionary;

		private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
			=> CloneIfNeeded(document);

		/// <summary>
		/// Steps in order: an empty source yields null, a read-only source is reused, a direct
		/// dictionary this wrapper owns with no indirect descendants is frozen and reused, and
		/// otherwise VerifyOrSetOrClone runs; when it returns true, the container in fence is
		/// wrapped afresh.
		/// </summary>
		internal PdfContentMarkProperties CloneIfNeeded(PdfDocument document)
		{
			if (source.Count == 0)
				return null;

			if (source.IsReadOnly)
				return this;

			if (!source.IsValueOfIndirect && CanBeInlined)
			{
				SetReadOnly();
				return this;
			}

			if (VerifyOrSetOrClone(source, document, true, out PdfBasicContainer fence))
				return FromDictionaryOrArray((PdfBasicCollection)fence);

			return this;
		}

		/// <summary>
		/// Wraps a copy made by Clone(true), and the private constructor attaches the new wrapper
		/// to that copy.
		/// </summary>
		internal PdfContentMarkProperties Clone()
			=> new PdfContentMarkProperties((PdfBasicCollection)source.Clone(true));
	}
}

namespace RalsaLin.Pdf.Content.Marked
{
	/// <summary>
	/// A default instance has a null name, which Value turns into the Span name, so
	/// default(PdfContentMarkTag) equals a Span tag under equality and hashing.
	/// </summary>
	internal struct PdfContentMarkTag: IEquatable<PdfContentMarkTag>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfName value;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfName Value
			=> value ?? PdfEnum.GetName(PdfContentMarkTagRole.Span);

		/// <summary>
		/// A name that matches no role gives the enum's default value.
		/// </summary>
		public PdfContentMarkTagRole Role
			=> PdfEnum.GetEnum<PdfContentMarkTagRole>(Value) ?? default;

		internal PdfContentMarkTag(PdfName value)
			=> this.value = value;

		public PdfContentMarkTag(PdfContentMarkTagRole value)
			: this(PdfEnum.GetName(value))
		{
		}

		[SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification = "PdfName.ToString is not overriden.")]
		public PdfContentMarkTag(string value)
			: this(PdfName.Create(value))
		{
		}

		public override string ToString()
			=> Value.ToString();

		public bool Equals(PdfContentMarkTag other)
			=> Value.Equals(other.Value);

		public override bool Equals(object obj)
			=> obj is PdfContentMarkTag tag && Equals(tag);

		public override int GetHashCode()
			=> Value.GetHashCode();

		public static bool operator ==(PdfContentMarkTag first, PdfContentMarkTag second)
			=> first.Equals(second);

		public static bool operator !=(PdfContentMarkTag first, PdfContentMarkTag second)
			=> !(first == second);
	}
}
