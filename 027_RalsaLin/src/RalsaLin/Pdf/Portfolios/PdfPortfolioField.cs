/*
 * Wraps one PDF dictionary that describes a single portfolio column. Its Subtype holds the data
 * type, N the display name, O the sort position, V the visibility flag and E the editability flag.
 * Each constructed wrapper registers itself as the dictionary's AttachedObject, and
 * FromBasicObject returns that registered instance, so reading the same dictionary back from a
 * schema yields the same wrapper. Create and the full constructor build new dictionaries, and
 * ToBasicObject hands the dictionary back for storing in a schema.
 */
using System;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios
{
	internal sealed class PdfPortfolioField : PdfObject
	{
		#region data
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo NEntryInfo = new PdfDictionaryEntryInfo("N", PdfValueTypes.String, 380, PdfVersion.PDF_1_0, PdfValueOptions.Required);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo OEntryInfo = new PdfDictionaryEntryInfo("O", PdfValueTypes.Number, 380, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo VEntryInfo = new PdfDictionaryEntryInfo("V", PdfValueTypes.Boolean, 380, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo EEntryInfo = new PdfDictionaryEntryInfo("E", PdfValueTypes.Boolean, 380, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;
		#endregion
		#region object properties & methods
		internal override PdfBasicCollection Source => this.dictionary;
		internal override PdfDictionary Dictionary => this.dictionary;
		#endregion
		#region static methods
		internal static PdfPortfolioField Create(PdfPortfolioFieldDataType dataType, string name)
		{
			// Only Subtype and N are written, so a field made here has no O, V or E entries. As a
			// result, Order reads null, Hidden reads false and ReadOnly reads true.
			return new PdfPortfolioField(PdfDictionary.Create(2)) { DataType = dataType, Name = name };
		}
		#endregion
		#region ctors
		private PdfPortfolioField(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;

			// Registering the wrapper lets FromBasicObject return this same instance later instead
			// of building a second one around the same dictionary.
			this.dictionary.AttachedObject = this;
		}

		internal PdfPortfolioField(string name, PdfPortfolioFieldDataType dataType, int? order, bool hidden, bool readOnly)
			: this(PdfDictionary.Create(5))
		{
			this.Name = name;
			this.DataType = dataType;
			this.Order = order;
			this.Hidden = hidden;
			this.ReadOnly = readOnly;
		}
		#endregion
		#region public properties & methods
		public PdfPortfolioFieldDataType DataType
		{
			// When GetEnum yields no value for the Subtype name, the getter returns the enum's
			// default rather than null.
			get => PdfEnum.GetEnum<PdfPortfolioFieldDataType>((PdfName)this.dictionary[PdfDictionary.SubtypeEntryInfo]).GetValueOrDefault();

			private set => this.dictionary[PdfDictionary.SubtypeEntryInfo] = PdfEnum.GetName(value);
		}

		public string Name
		{
			get => this.dictionary[NEntryInfo].ToString();

			// Both null and empty names throw ArgumentNullException, so after a successful set N
			// holds a non-empty string.
			set => this.dictionary[NEntryInfo] = PdfString.Create(!string.IsNullOrEmpty(value) ? value! : throw new ArgumentNullException(nameof(value), "Argument cannot be null or empty."));
		}

		public int? Order
		{
			get => ((PdfInteger)this.dictionary[OEntryInfo])?.Value;

			set => this.dictionary[OEntryInfo] = PdfInteger.Create(value);
		}

		public bool Hidden
		{
			// V is stored inverted: it is written only as false for a hidden field, and an absent
			// V counts as true, meaning visible. For example, Hidden = true stores V false and
			// reads back !false = true, while Hidden = false assigns null to V and reads back
			// !true = false.
			get => !(((PdfBoolean)this.dictionary[VEntryInfo])?.Value ?? true);

			set => this.dictionary[VEntryInfo] = value ? PdfBoolean.False : null;
		}

		public bool ReadOnly
		{
			// E is left absent for read-only fields and set to true for editable ones, so an
			// absent E reads as read-only. For example, ReadOnly = false stores E true and reads
			// back !true = false.
			get => !(((PdfBoolean)this.dictionary[EEntryInfo])?.Value ?? false);

			set => this.dictionary[EEntryInfo] = value ? null : PdfBoolean.True;
		}

		public override string ToString() => $"{this.Name} (DataType = {this.DataType}, Order = {this.Order}, Hidden = {this.Hidden}, ReadOnly = {this.ReadOnly}";
		#endregion
		#region interoperability
		internal static PdfPortfolioField FromBasicObject(PdfBasicObject obj)
		{
			// The cast throws InvalidCastException if the resolved object is not a dictionary.
			PdfDictionary dict = (PdfDictionary)obj.Direct;

			return dict.AttachedObject == null ? new PdfPortfolioField(dict) : (PdfPortfolioField)dict.AttachedObject;
		}

		internal PdfBasicObject ToBasicObject() => this.dictionary.IndirectOrSelf;
		#endregion
	}
}
