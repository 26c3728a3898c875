/*
 * Presents a field-lock dictionary as a list of field-name strings held in its Fields array. The
 * Action entry, read and written through Selector, decides whether those names are locked
 * (Include), left unlocked (Exclude) or ignored (All). The same class also wraps DocMDP
 * parameters, where the P entry maps to a permission through its index in supportedPermissions.
 * Every change to the list passes through VerifyFields, which needs a Fields array to exist, so a
 * collection in All mode must first have Excluded set, or All set to false. Lock applies the rule
 * by setting ReadOnly on form fields, and CloneToFieldMDPTransformParams produces the read-only
 * copy that a signature lock stores.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfSignatureLockedFieldCollection : PdfCollection<string>
	{
		// Entries in a field lock dictionary
		// /Action /Fields /P /V
		#region Static data

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ActionEntryInfo= 
			new PdfDictionaryEntryInfo("Action", PdfValueTypes.Name, 455, PdfVersion.PDF_1_0,
				PdfValueOptions.Required);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo FieldsEntryInfo= 
			new PdfDictionaryEntryInfo("Fields", PdfValueTypes.Array, 455, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PEntryInfo= 
			new PdfDictionaryEntryInfo("P", PdfValueTypes.Number, 0, PdfVersion.PDF_2_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo VEntryInfo= 
			new PdfDictionaryEntryInfo("V", PdfValueTypes.Name, 482, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo ItemInfo= 
			new PdfArrayItemInfo(PdfValueTypes.String, 455, PdfValueOptions.Required);
		/// <summary>
		/// Written as the V entry in both DocMDP and FieldMDP parameter dictionaries.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfName V12Name= PdfName.Intern("1.2");
		/// <summary>
		/// The array index is the stored P value: None is 1, FillForm is 2 and CommentAndFillForm
		/// is 3. Index 0 is never matched, because ConvertPermission searches from 1 and
		/// ConvertBackPermission rejects 0.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfUserAccessPermissions[] supportedPermissions=
		{
			PdfUserAccessPermissions.None,
			PdfUserAccessPermissions.None,
			PdfUserAccessPermissions.FillForm,
			PdfUserAccessPermissions.CommentAndFillForm,
		};

		#endregion

		#region Static Block

		static PdfSignatureLockedFieldCollection()
		{
			RegisterAttachedObjectFactory(
				PdfObjectFactory.FromDictionary<PdfSignatureLockedFieldCollection>(
					(PdfDictionary dictionary) => new PdfSignatureLockedFieldCollection(dictionary)));
		}

		#endregion
				
		#region Methods

		/// <summary>
		/// Creates an indirect dictionary in All mode with no Fields array, so any add, insert, set
		/// or remove throws until Excluded is set or All is set to false.
		/// </summary>
		internal static PdfSignatureLockedFieldCollection Create()
		{
			return new PdfSignatureLockedFieldCollection(PdfDictionary.CreateIndirect())
				{
					Selector= PdfSignatureLockedFieldSelector.All,
				};
		}

		/// <summary>
		/// The count only sizes the new array's capacity, with null giving 1. Names are stored as
		/// PdfString items in the order they are enumerated, and Fields is assigned after the array
		/// is filled.
		/// </summary>
		internal static PdfSignatureLockedFieldCollection Create(bool excluded, IEnumerable<string> fieldNames, int? count)
		{
			var result= new PdfSignatureLockedFieldCollection(PdfDictionary.CreateIndirect())
				{
					Selector= excluded ? PdfSignatureLockedFieldSelector.Exclude : PdfSignatureLockedFieldSelector.Include,
				};
			var array= PdfArray.Create(count ?? 1);
			foreach (var fieldName in fieldNames)
				array.Add(PdfString.Create(fieldName));
			result.Fields= array;
			return result;
		}

		/// <summary>
		/// Builds a dictionary with only P and V, and no Action entry, then freezes it before
		/// returning it.
		/// </summary>
		internal static PdfDictionary CreateDocMDPTransformParams(PdfInteger p)
		{
			var dictionary= PdfDictionary.Create(2);
			dictionary.Add(PEntryInfo.Key, p);
			dictionary.Add(VEntryInfo.Key, V12Name);
			dictionary.SetDeepReadOnly();
			return dictionary;
		}

		#endregion

		#region PrivateData

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;

		#endregion

		#region Construction

		/// <summary>
		/// ItemInfo tells the base collection that each item is a required string.
		/// </summary>
		private PdfSignatureLockedFieldCollection(PdfDictionary dictionary)
			:base(ItemInfo)
		{
			this.dictionary= dictionary;
			this.dictionary.AttachedObject= this;
		}

		#endregion

		#region Overrides of PdfBasicObject
		
		internal override PdfBasicCollection Source
		{
			get { return dictionary; }
		}

		internal override PdfArray Items
		{
			// Null while the collection is in All mode.
			get { return Fields; }
		}

		#endregion
		
		#region Properties

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfSignatureLockedFieldSelector Selector
		{
			get { return PdfEnum.GetEnum<PdfSignatureLockedFieldSelector>((PdfName)dictionary[ActionEntryInfo]).Value; }
			set { dictionary[ActionEntryInfo]= PdfEnum.GetName(value); }
		}
		
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfArray Fields
		{
			get { return (PdfArray)dictionary[FieldsEntryInfo]; }
			set { dictionary[FieldsEntryInfo]= value; }
		}
		
		/// <summary>
		/// Fields is null only in All mode, so this throws until the caller picks Include or
		/// Exclude.
		/// </summary>
		private PdfArray VerifyFields()
		{
			var result= Fields;
			if (result == null)
				throw new InvalidOperationException("The Excluded property of a PdfSignatureLockedFieldCollection must be set (to either false or true) before the PdfSignatureLockedFieldCollection can be modified.");
			return result;
		}

		public bool All
		{
			get { return Selector == PdfSignatureLockedFieldSelector.All; }
			// Setting true discards the name list. Setting false always switches to Include with a
			// new empty array, so any earlier names are lost even if the mode was Exclude.
			set
			{
				if (value)
				{
					Selector= PdfSignatureLockedFieldSelector.All;
					Fields= null;
				}
				else
				{
					Selector= PdfSignatureLockedFieldSelector.Include;
					Fields = PdfArray.Create();
				}
			}
		}

		public bool Excluded
		{
			get { return Selector == PdfSignatureLockedFieldSelector.Exclude; }
			// Switching between Include and Exclude keeps the existing names. An array is created
			// only when none exists, for example when leaving All mode.
			set
			{
				Selector= value ? PdfSignatureLockedFieldSelector.Exclude : PdfSignatureLockedFieldSelector.Include;
				if (Fields == null)
					Fields= PdfArray.Create();
			}
		}

		public PdfUserAccessPermissions? Permission
		{
			get { return ConvertBackPermission((PdfInteger)dictionary[PEntryInfo]); }
			// Null stores null for P. Values other than None, FillForm and CommentAndFillForm make
			// ConvertPermission throw NotSupportedException.
			set { dictionary[PEntryInfo]= ConvertPermission(value); }
		}

		#endregion

		#region Methods

		/// <summary>
		/// Writes field.Name straight into the array rather than through InsertItem, but still
		/// calls VerifyFields first.
		/// </summary>
		public void Add(PdfField field)
		{
			if (field == null)
				throw new ArgumentNullException("field");
			VerifyFields().Add(PdfString.Create(field.Name));
		}

		#endregion

		#region Overrides of PdfCollection<string>

		/// <summary>
		/// The base mutators below act on Items, so each first makes sure a Fields array exists.
		/// </summary>
		private protected override void InsertItem(int index, string item)
		{
			VerifyFields();
			base.InsertItem(index, item);
		}

		private protected override void SetItem(int index, string item)
		{
			VerifyFields();
			base.SetItem(index, item);
		}

		private protected override void RemoveItem(int index)
		{
			VerifyFields();
			base.RemoveItem(index);
		}

		/// <summary>
		/// Does not empty the array. It returns to All mode and drops Fields, so a cleared
		/// collection locks every field.
		/// </summary>
		private protected override void ClearItems()
		{
			Selector= PdfSignatureLockedFieldSelector.All;
			Fields= null;
		}

		/// <summary>
		/// Assumes every array item is a PdfString.
		/// </summary>
		private protected override string ConvertItem(PdfBasicObject value)
		{
			return ((PdfString)value).ToString();
		}

		private protected override PdfBasicObject ConvertBackItem(string item)
		{
			return PdfString.Create(item);
		}

		#endregion

		#region Internal Methods

		/// <summary>
		/// When P is None (value 1), every field becomes read-only whatever the selector. A null or
		/// other permission follows the selector. In Include mode, listed names that have no
		/// matching field are skipped. In Exclude mode, every field whose name is not listed is
		/// locked. In All mode, every field is locked.
		/// </summary>
		internal void Lock(PdfFieldCollection fields)
		{
			if (Permission == PdfUserAccessPermissions.None)
			{
				foreach (var field in fields)
					field.ReadOnly= true;
			}
			else
			{
				switch (Selector)
				{
					case PdfSignatureLockedFieldSelector.Include:
						foreach (var fieldName in this)
						{
							var field= fields[fieldName];
							if (field != null)
								field.ReadOnly= true;
						}
						break;
					case PdfSignatureLockedFieldSelector.Exclude:
						// Names are compared by ordinal value, so a difference in case counts as a
						// different field.
						var excludedFields= new HashSet<string>(this, StringComparer.Ordinal);
						foreach (var field in fields)
							if (!excludedFields.Contains(field.Name))
								field.ReadOnly= true;
						break;
					default:
						foreach (var field in fields)
							field.ReadOnly= true;
						break;
				}
			}
		}

		internal PdfDictionary CloneToFieldMDPTransformParams()
		{
			// Deep-clones the indirect object behind this dictionary and works on its value, so
			// the dictionary must be indirect, as both Create methods make it. The copy's Type
			// entry is then removed, V is set to 1.2 and the copy is frozen.
			var dictionary= (PdfDictionary)this.dictionary.IndirectParent.Clone(true).Value;
			dictionary.Remove(PdfDictionary.TypeEntryInfo.Key);
			dictionary.Add(VEntryInfo.Key, V12Name);
			dictionary.SetDeepReadOnly();
			return dictionary;
		}

		#endregion

		#region Internal Static Methods

		internal static PdfInteger ConvertPermission(PdfUserAccessPermissions? value)
		{
			if (value == null)
				return null;
			var permission= value.Value;
			// Searching from index 1 skips the placeholder at index 0. For example, FillForm
			// returns P 2, while a value not in the table gives -1 and reaches the throw.
			var index= Array.IndexOf(supportedPermissions, permission, 1);
			if (index > 0)
				return PdfInteger.Create(index);
			throw new NotSupportedException("Supported PdfUserAccessPermissions are None, FillForm, and CommentAndFillForm.");
		}

		internal static PdfUserAccessPermissions? ConvertBackPermission(PdfInteger value)
		{
			if (value == null)
				return null;
			var index= value.Value;
			// Out-of-range values such as 0, negative numbers or anything from 4 up return null
			// instead of throwing.
			if (index > 0 && index < supportedPermissions.Length)
				return supportedPermissions[index];
			return null;
		}

		#endregion

    }
}
