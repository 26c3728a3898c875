/*
 * Wraps an optional content group: a PdfOptionalContent whose dictionary has type OCG, a required
 * Name string and optional Intent and Usage entries. Create builds one on an indirect dictionary
 * and sets its type, and a static constructor registers a factory that wraps existing
 * dictionaries.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;
using static RalsaLin.Office.Pdf.PdfVersion;
using static RalsaLin.Office.Pdf.Objects.PdfValueOptions;

namespace RalsaLin.Office.Pdf.Content
{
	internal sealed class PdfOptionalContentGroup : PdfOptionalContent
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			NameEntryInfo = new PdfDictionaryEntryInfo(nameof(Name), PdfValueTypes.String, PdfObjectType.OCG,
				PDF_1_0, Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			IntentEntryInfo = new PdfDictionaryEntryInfo(nameof(Intent), PdfValueTypes.Name | PdfValueTypes.Array,
				PdfObjectType.OCG, PDF_1_0, Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo
			UsageEntryInfo = new PdfDictionaryEntryInfo(nameof(Usage), PdfValueTypes.Dictionary, PdfObjectType.OCG,
				PDF_1_0, Optional);

		private PdfOptionalContentGroup(PdfDictionary dictionary) : base(dictionary)
		{
		}

		internal static PdfOptionalContentGroup Create()
		{
			// The dictionary is made indirect before wrapping, and Initialize must follow
			// construction to write the OCG type.
			var group = new PdfOptionalContentGroup(PdfDictionary.CreateIndirect());
			group.Initialize();
			return group;
		}

		internal override void Initialize() => Type = PdfObjectType.OCG;

		internal override PdfObjectType Type
		{
			get => this.GetTypeValue(true, PdfObjectType.OCG);
			set => this.SetTypeValue(value, true, PdfObjectType.OCG);
		}

		public string Name
		{
			// Name is a required entry, so the getter casts and converts without a null check.
			get => ((PdfString)dictionary[NameEntryInfo]).ToString();

			// Null is rejected with ArgumentNullException, so the required entry cannot be cleared
			// through this setter.
			set => dictionary[NameEntryInfo] = (PdfBasicObject)PdfString.Create(value ??
				throw new ArgumentNullException(nameof(value)));
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfBasicObject? IntentEntry
		{
			get => dictionary[IntentEntryInfo];
			set => dictionary[IntentEntryInfo] = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDictionary? UsageEntry
		{
			get => (PdfDictionary?)dictionary[UsageEntryInfo];
			set => dictionary[UsageEntryInfo] = (PdfBasicObject?)value;
		}

		static PdfOptionalContentGroup() => PdfBasicCollection.RegisterAttachedObjectFactory(
			PdfObjectFactory.FromDictionary<PdfOptionalContentGroup>(dictionary => new
				PdfOptionalContentGroup(dictionary)));

		/// <summary>
		/// Relies on the required Name entry, with no fallback to base.ToString.
		/// </summary>
		public override string ToString() => Name;
	}
}
