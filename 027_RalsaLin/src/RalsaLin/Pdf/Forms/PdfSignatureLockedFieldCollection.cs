/*
 * Wraps a signature field-lock dictionary as a list of field names. The dictionary holds an Action
 * name (All, Include or Exclude), an optional Fields array of name strings and an optional P
 * permission number. List edits go through the base collection to the Fields array, and the
 * overrides make each insert, set or remove require that array first; setting All to false or
 * setting Excluded creates it. Lock applies the dictionary to a form's fields by marking them
 * read-only. The two transform-params helpers build read-only dictionaries with V set to 1.2, one
 * from a P value and one from a copy of this lock.
 */
namespace RalsaLin.Pdf.Forms
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;

    using RalsaLin.Pdf.Objects;
    using RalsaLin.Pdf.Security;

    internal sealed class PdfSignatureLockedFieldCollection : PdfCollection<string>
    {
        /// <summary>
        /// Locks every field: Action is All and no Fields array is written, so list edits throw
        /// until All or Excluded is set.
        /// </summary>
        internal static PdfSignatureLockedFieldCollection Create() => new PdfSignatureLockedFieldCollection(PdfDictionary.CreateIndirect()) { Selector = PdfSignatureLockedFieldSelector.All };
        internal static PdfSignatureLockedFieldCollection Create(bool excluded, IEnumerable<string> fieldNames, int? count)
        {
            var fieldLock = new PdfSignatureLockedFieldCollection(PdfDictionary.CreateIndirect()) { Selector = excluded ? PdfSignatureLockedFieldSelector.Exclude : PdfSignatureLockedFieldSelector.Include };
            // The count only sets the capacity passed to PdfArray.Create; the names are then added
            // one by one in the order fieldNames yields them.
            var fields = PdfArray.Create(count ?? 1);
            foreach (var fieldName in fieldNames)
            {
                fields.Add(PdfString.Create(fieldName));
            }
            fieldLock.Fields = fields;

            return fieldLock;
        }

        /// <summary>
        /// Builds a two-entry dictionary holding the given P value and V set to the name 1.2, then
        /// makes it and its contents read-only.
        /// </summary>
        internal static PdfDictionary CreateDocMDPTransformParams(PdfInteger p)
        {
            var transformParams = PdfDictionary.Create(2);
            transformParams.Add(PEntryInfo.Key, p);
            transformParams.Add(VEntryInfo.Key, V12Name);
            transformParams.SetDeepReadOnly();

            return transformParams;
        }

        private PdfSignatureLockedFieldCollection(PdfDictionary dictionary) : base(ItemInfo)
        {
            this.dictionary = dictionary;
            // Records this wrapper on the dictionary; the wrapper keeps no state of its own, so
            // every property reads and writes the dictionary directly.
            this.dictionary.AttachedObject = this;
        }
        internal override PdfBasicCollection Source => this.dictionary;
        internal override PdfArray Items => this.Fields;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSignatureLockedFieldSelector Selector
        {
            get => PdfEnum.GetEnum<PdfSignatureLockedFieldSelector>((PdfName)this.dictionary[ActionEntryInfo]).Value;
            set => this.dictionary[ActionEntryInfo] = PdfEnum.GetName(value);
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray Fields
        {
            get => (PdfArray)this.dictionary[FieldsEntryInfo];
            set => this.dictionary[FieldsEntryInfo] = value;
        }

        /// <summary>
        /// Throws when no Fields array exists, which is the state after Create(), after setting All
        /// to true, or after Clear; every list edit calls this before touching the items.
        /// </summary>
        private PdfArray VerifyFields() => this.Fields ?? throw new InvalidOperationException(@"The Excluded property of a PdfSignatureLockedFieldCollection must be set (to either false or true) before the PdfSignatureLockedFieldCollection can be modified.");

        /// <summary>
        /// Setting All to true drops the Fields array; setting it to false switches to Include with
        /// a new empty array, discarding any names already listed.
        /// </summary>
        public bool All { get => this.Selector == PdfSignatureLockedFieldSelector.All; set { if (value) { this.Selector = PdfSignatureLockedFieldSelector.All; this.Fields = null; } else { this.Selector = PdfSignatureLockedFieldSelector.Include; this.Fields = PdfArray.Create(); } } }
        /// <summary>
        /// Unlike All, this setter keeps an existing Fields array, so switching between Include and
        /// Exclude preserves the listed names; it only creates an empty array when none exists.
        /// </summary>
        public bool Excluded { get => this.Selector == PdfSignatureLockedFieldSelector.Exclude; set { this.Selector = value ? PdfSignatureLockedFieldSelector.Exclude : PdfSignatureLockedFieldSelector.Include; if (this.Fields == null) { this.Fields = PdfArray.Create(); } } }
        public PdfUserAccessPermissions? Permission { get => ConvertBackPermission((PdfInteger)this.dictionary[PEntryInfo]); set => this.dictionary[PEntryInfo] = ConvertPermission(value); }
        public void Add(PdfField field)
        {
            if (field == null)
            {
                throw new ArgumentNullException(nameof(field));
            }

            // Stores the field's Name, so the lock follows the name rather than the field object;
            // throws through VerifyFields if no Fields array exists.
            this.VerifyFields().Add(PdfString.Create(field.Name));
        }
        private protected override void InsertItem(int index, string item)
        {
            this.VerifyFields();
            base.InsertItem(index, item);
        }
        private protected override void SetItem(int index, string item)
        {
            this.VerifyFields();
            base.SetItem(index, item);
        }
        private protected override void RemoveItem(int index)
        {
            this.VerifyFields();
            base.RemoveItem(index);
        }
        private protected override void ClearItems()
        {
            // Clearing does not leave an empty Include list: it resets Action to All and removes
            // the Fields array, so a cleared lock covers every field.
            this.Selector = PdfSignatureLockedFieldSelector.All;
            this.Fields = null;
        }
        private protected override string ConvertItem(PdfBasicObject value) => ((PdfString)value).ToString();
        private protected override PdfBasicObject ConvertBackItem(string item) => PdfString.Create(item);

        internal void Lock(PdfFieldCollection fields)
        {
            // A permission of None (stored as P = 1) overrides the selector and locks every field;
            // a null permission is not equal to None and falls through to the selector.
            if (this.Permission == PdfUserAccessPermissions.None)
            {
                foreach (var field in fields)
                {
                    field.ReadOnly = true;
                }
            }
            else
            {
                switch (this.Selector)
                {
                    case PdfSignatureLockedFieldSelector.Include:
                        foreach (var name in this)
                        {
                            // Listed names with no matching field in the collection are skipped.
                            var field = fields[name];
                            if (field != null)
                            {
                                field.ReadOnly = true;
                            }
                        }
                        break;
                    case PdfSignatureLockedFieldSelector.Exclude:
                        // Ordinal matching means a listed name must equal a field name exactly,
                        // including case, to keep that field editable.
                        var hashSet = new HashSet<string>(this, StringComparer.Ordinal);
                        foreach (var field in fields)
                        {
                            if (!hashSet.Contains(field.Name))
                            {
                                field.ReadOnly = true;
                            }
                        }
                        break;
                    // All, or any other selector value, locks every field.
                    default:
                        foreach (var field in fields)
                        {
                            field.ReadOnly = true;
                        }
                        break;
                }
            }
        }
        internal PdfDictionary CloneToFieldMDPTransformParams()
        {
            // Deep-clones the dictionary's indirect parent, so the result is a separate copy; its
            // Type entry is removed and V is set to 1.2 before the copy is made read-only.
            var transformParams = (PdfDictionary)this.dictionary.IndirectParent.Clone(true).Value;
            transformParams.Remove(PdfDictionary.TypeEntryInfo.Key);
            transformParams.Add(VEntryInfo.Key, V12Name);
            transformParams.SetDeepReadOnly();

            return transformParams;
        }
        internal static PdfInteger ConvertPermission(PdfUserAccessPermissions? value)
        {
            if (value != null)
            {
                var p = value.Value;
                // The search starts at index 1, so the index found is the stored P number: None
                // gives 1, FillForm 2, CommentAndFillForm 3; any other permission is not found,
                // gives -1 and throws.
                var i = Array.IndexOf(supportedPermissions, p, 1);
                if (i > 0)
                {
                    return PdfInteger.Create(i);
                }
                throw new NotSupportedException(@"Supported PdfUserAccessPermissions are None, FillForm, and CommentAndFillForm.");
            }
            else
            {
                return null;
            }
        }
        internal static PdfUserAccessPermissions? ConvertBackPermission(PdfInteger value)
        {
            if (value != null)
            {
                var i = value.Value;
                // Only 1, 2 and 3 map back; for example 2 returns FillForm, while 0, negative
                // numbers or 4 and above return null.
                return i > 0 && i < supportedPermissions.Length ? supportedPermissions[i] : (PdfUserAccessPermissions?)null;
            }
            else
            {
                return null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ActionEntryInfo = new PdfDictionaryEntryInfo(@"Action", PdfValueTypes.Name, PdfReferenceTypes.DictionaryEntry, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FieldsEntryInfo = new PdfDictionaryEntryInfo(@"Fields", PdfValueTypes.Array, PdfReferenceTypes.DictionaryEntry, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PEntryInfo = new PdfDictionaryEntryInfo(@"P", PdfValueTypes.Number, PdfReferenceTypes.None, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo VEntryInfo = new PdfDictionaryEntryInfo(@"V", PdfValueTypes.Name, PdfReferenceTypes.DirectDictionaryEntry, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.String, PdfReferenceTypes.DictionaryEntry, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName V12Name = PdfName.Intern(@"1.2");
        /// <summary>
        /// Each index equals a P number; slot 0 repeats None and is never used, because
        /// ConvertPermission searches from index 1 and ConvertBackPermission requires i &gt; 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfUserAccessPermissions[] supportedPermissions = new[] { PdfUserAccessPermissions.None, PdfUserAccessPermissions.None, PdfUserAccessPermissions.FillForm, PdfUserAccessPermissions.CommentAndFillForm };
        /// <summary>
        /// Registers a factory that wraps a dictionary in this class, giving the private
        /// constructor a caller besides the Create methods.
        /// </summary>
        static PdfSignatureLockedFieldCollection() => PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfSignatureLockedFieldCollection(dictionary)));
    }
}
