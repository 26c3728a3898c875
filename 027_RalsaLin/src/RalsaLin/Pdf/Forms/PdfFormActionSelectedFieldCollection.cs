/*
 * Presents the Fields array of a submit-form action dictionary as an ordered list of field names,
 * together with the ExcludeFields flag that decides whether those names are included or left out.
 * A missing Fields entry stands for every field, so the array is created only when the first item
 * is inserted. Entries may be field dictionaries or name strings. Reads turn both kinds into
 * names, while the string setters always store strings.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Pdf.Forms
{
	sealed class PdfFormActionSelectedFieldCollection : PdfCollection<string>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo FieldsEntryInfo = new PdfDictionaryEntryInfo(
			key: "Fields",
			type: PdfValueTypes.Array,
			modificationFlags: PdfObjectModificationFlags.Form,
			introducedVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Optional);

		/// <summary>
		/// Items may be strings or dictionaries: Add stores a field's indirect reference when it
		/// has one, and SetItem and InsertItem store strings.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(
			type: PdfValueTypes.String | PdfValueTypes.Dictionary,
			modificationFlags: PdfObjectModificationFlags.Form,
			options: PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly PdfDictionary dictionary;

		[SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
		internal PdfFormActionSelectedFieldCollection(PdfDictionary dictionary)
			: base(ItemInfo)
		{
			this.dictionary = dictionary;
		}

		#region Source

		/// <summary>
		/// No backing collection is exposed; every access goes through Array and the overrides
		/// below.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override PdfBasicCollection Source { get { throw new NotSupportedException(); } }

		#endregion

		#region Array

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfArray Array
		{
			get { return (PdfArray)dictionary[FieldsEntryInfo]; }
			set { dictionary[FieldsEntryInfo] = value; }
		}

		/// <summary>
		/// Creating the array here means the first insert also turns All from true to false.
		/// </summary>
		PdfArray GetOrCreateArray()
		{
			PdfArray array = Array;
			if (array == null)
				Array = array = PdfArray.Create();
			return array;
		}

		#endregion

		#region properties

		public bool All
		{
			// All is true exactly when the dictionary has no Fields entry.
			get { return Array == null; }
			set
			{
				// Setting false stores an empty array, so an empty selection stays distinct from
				// all fields; setting true removes the entry and drops any listed names.
				if (value != All)
					Array = value ? null : PdfArray.Create();
			}
		}

		public bool Excluded
		{
			get { return PdfSubmitFormAction.GetFlags(dictionary).HasFlag(PdfFormActionFlags.ExcludeFields); }
			set
			{
				// SetFlag changes only the ExcludeFields bit and keeps the other action flags.
				if (value != Excluded)
					PdfSubmitFormAction.SetFlags(dictionary, (PdfFormActionFlags)EnumHelper.SetFlag((int)PdfSubmitFormAction.GetFlags(dictionary), (int)PdfFormActionFlags.ExcludeFields, value));
			}
		}

		#endregion

		#region methods

		public void Add(PdfField field)
		{
			if (field == null)
				throw new ArgumentNullException("field");
			PdfArray array = GetOrCreateArray();
			int index = array.Count;
			// A field with an indirect dictionary is stored by reference; otherwise its current
			// name is stored as a string.
			array.InsertValue(index, ItemInfo, field.Dictionary.Indirect ?? (PdfBasicObject)PdfString.Create(field.Name));
		}

		#endregion

		#region overrides

		private protected override int ItemCount { get { return Array?.Count ?? 0; } }

		private protected override int ItemsVersion { get { return Array?.Version ?? 0; } }

		private protected override string ConvertItem(PdfBasicObject value)
		{
			throw new NotSupportedException();
		}

		private protected override PdfBasicObject ConvertBackItem(string item)
		{
			throw new NotSupportedException();
		}

		private protected override string GetItem(int index)
		{
			if (index < 0 || index >= ItemCount)
				throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
			// An entry that is neither a string nor a dictionary converts to null.
			PdfBasicObject item = Array?[index, ItemInfo];
			return item == null ? null : ConvertToFieldName(item);
		}

		private protected override void SetItem(int index, string item)
		{
			if (index < 0 || index >= ItemCount)
				throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, ItemCount - 1));
			if (item == null)
				throw new ArgumentNullException("item");
			GetOrCreateArray()[index, ItemInfo] = PdfString.Create(item);
		}

		private protected override void InsertItem(int index, string item)
		{
			if (index < 0 || index > ItemCount)
				throw new ArgumentOutOfRangeException("index", index, Messages.ArgumentOutOfRange(0, ItemCount));
			if (item == null)
				throw new ArgumentNullException("item");
			GetOrCreateArray().InsertValue(index, ItemInfo, PdfString.Create(item));
		}

		private protected override void RemoveItem(int index)
		{
			// With no Fields array this does nothing, and the index is not range-checked here.
			Array?.RemoveAt(index);
		}

		private protected override int IndexOfItem(string item)
		{
			PdfArray array = Array;
			if (array != null)
			{
				for (int i = 0; i < array.Count; i++)
				{
					// Names are compared ordinally after conversion, so a string entry and a
					// dictionary entry with the same name both match, and the lower index is
					// returned.
					if (string.Equals(ConvertToFieldName(array[i, ItemInfo]), item))
						return i;
				}
			}
			return -1;
		}

		static string ConvertToFieldName(PdfBasicObject obj)
		{
			PdfDictionary dictionary = obj as PdfDictionary;
			if (dictionary != null)
			{
				// A group already wrapped has no field to ask: its full name is joined as PdfField.Name does.
				if (dictionary.AttachedObject is PdfFieldGroup group)
					return PdfField.GetFieldObjectFullName(group);
				// A dictionary with no attached object is wrapped as a new field just to read its
				// name.
				return (dictionary.AttachedObject != null ? (PdfField)dictionary.AttachedObject : PdfField.CreateField(dictionary)).Name;
			}
			PdfString pdfString = obj as PdfString;
			if (pdfString != null)
				return pdfString.ToString();
			return null;
		}
		#endregion
	}
}
