/*
 * Wraps an optional-content configuration dictionary, exposing each entry as a property that reads
 * and writes the dictionary through a static entry descriptor. Each descriptor records the key,
 * allowed value types, owning object type, minimum PDF version and whether the entry is optional.
 * The properties cast the stored object to the expected type. A static constructor registers a
 * factory so a dictionary can be turned into this wrapper, and Create builds a new one on an empty
 * dictionary.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;
using static RalsaLin.Office.Pdf.PdfVersion;
using static RalsaLin.Office.Pdf.Objects.PdfValueOptions;
using static RalsaLin.Office.Pdf.Objects.PdfValueTypes;

namespace RalsaLin.Office.Pdf.Content
{
	internal sealed class PdfOptionalContentConfiguration : PdfObject
	{
		internal static PdfOptionalContentConfiguration Create() =>
			new PdfOptionalContentConfiguration(PdfDictionary.Create());

		/// <summary>
		/// Each key comes from nameof of its property, so renaming a property changes the PDF key
		/// it reads and writes.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			NameEntryInfo = new PdfDictionaryEntryInfo(nameof(Name), String, PdfObjectType.OCConfig,
				PDF_1_0, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			CreatorEntryInfo = new PdfDictionaryEntryInfo(nameof(Creator), String, PdfObjectType.OCConfig,
				PDF_1_0, Optional);

		/// <summary>
		/// Name is qualified here because the class's own Name property would otherwise hide the
		/// statically imported PdfValueTypes.Name. String and Array need no prefix.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			BaseStateEntryInfo = new PdfDictionaryEntryInfo(nameof(BaseState), PdfValueTypes.Name,
				PdfObjectType.OCConfig, PDF_1_0, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			ONEntryInfo = new PdfDictionaryEntryInfo(nameof(ON), Array, PdfObjectType.OCConfig,
				PDF_1_0, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			OFFEntryInfo = new PdfDictionaryEntryInfo(nameof(OFF), Array, PdfObjectType.OCConfig,
				PDF_1_0, Optional);

		/// <summary>
		/// Intent accepts either a name or an array, so the two flags are combined with | and its
		/// property stays untyped.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			IntentEntryInfo = new PdfDictionaryEntryInfo(nameof(Intent), PdfValueTypes.Name | Array,
				PdfObjectType.OCConfig, PDF_1_0, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			ASEntryInfo = new PdfDictionaryEntryInfo(nameof(AS), Array, PdfObjectType.OCConfigUI,
				PDF_1_0, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			OrderEntryInfo = new PdfDictionaryEntryInfo(nameof(Order), Array, PdfObjectType.OCConfigUI,
				PDF_1_0, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			ListModeEntryInfo = new PdfDictionaryEntryInfo(nameof(ListMode), PdfValueTypes.Name,
				PdfObjectType.OCConfigUI, PDF_1_0, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			RBGroupsEntryInfo = new PdfDictionaryEntryInfo(nameof(RBGroups), Array, PdfObjectType.OCConfigUI,
				PDF_1_0, Optional);

		/// <summary>
		/// Locked is the one entry that requires PDF_1_6 instead of PDF_1_0.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			LockedEntryInfo = new PdfDictionaryEntryInfo(nameof(Locked), Array, PdfObjectType.OCConfigLocked,
				PDF_1_6, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly PdfDictionary dictionary;

		private PdfOptionalContentConfiguration(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			// Attaching the wrapper makes the dictionary point back to this object.
			this.dictionary.AttachedObject = this;
		}

		internal override PdfDictionary Dictionary => dictionary;

		internal override PdfBasicCollection Source => dictionary;

		public string? Name
		{
			// An absent entry yields null through the ?. operator instead of an exception.
			get => ((PdfString?)dictionary[NameEntryInfo])?.ToString();
			set => dictionary[NameEntryInfo] = (PdfBasicObject?)PdfString.CreateOrNull(value);
		}

		public string? Creator
		{
			get => ((PdfString?)dictionary[CreatorEntryInfo])?.ToString();
			set => dictionary[CreatorEntryInfo] = (PdfBasicObject?)PdfString.CreateOrNull(value);
		}

		private PdfName? BaseState
		{
			get => (PdfName?)dictionary[BaseStateEntryInfo];
			set => dictionary[BaseStateEntryInfo] = value;
		}

		private PdfArray? ON
		{
			get => (PdfArray?)dictionary[ONEntryInfo];
			set => dictionary[ONEntryInfo] = (PdfBasicObject?)value;
		}

		private PdfArray? OFF
		{
			get => (PdfArray?)dictionary[OFFEntryInfo];
			set => dictionary[OFFEntryInfo] = (PdfBasicObject?)value;
		}

		/// <summary>
		/// Typed as PdfBasicObject because the entry may hold either a PdfName or a PdfArray.
		/// </summary>
		private PdfBasicObject? Intent
		{
			get => dictionary[IntentEntryInfo];
			set => dictionary[IntentEntryInfo] = value;
		}

		private PdfArray? AS
		{
			get => (PdfArray?)dictionary[ASEntryInfo];
			set => dictionary[ASEntryInfo] = (PdfBasicObject?)value;
		}

		private PdfArray? Order
		{
			get => (PdfArray?)dictionary[OrderEntryInfo];
			set => dictionary[OrderEntryInfo] = (PdfBasicObject?)value;
		}

		private PdfName? ListMode
		{
			get => (PdfName?)dictionary[ListModeEntryInfo];
			set => dictionary[ListModeEntryInfo] = (PdfBasicObject?)value;
		}

		private PdfArray? RBGroups
		{
			get => (PdfArray?)dictionary[RBGroupsEntryInfo];
			set => dictionary[RBGroupsEntryInfo] = (PdfBasicObject?)value;
		}

		private PdfArray? Locked
		{
			get => (PdfArray?)dictionary[LockedEntryInfo];
			set => dictionary[LockedEntryInfo] = (PdfBasicObject?)value;
		}

		/// <summary>
		/// Static field initializers run before this body, and the body runs before the type is
		/// first used, so the factory is registered before any instance exists.
		/// </summary>
		static PdfOptionalContentConfiguration() => PdfBasicCollection.RegisterAttachedObjectFactory(
			PdfObjectFactory.FromDictionary<PdfOptionalContentConfiguration>(dictionary => new
				PdfOptionalContentConfiguration(dictionary)));

		/// <summary>
		/// Falls back to the base text when the configuration has no Name.
		/// </summary>
		public override string? ToString() => Name ?? base.ToString();
	}
}
