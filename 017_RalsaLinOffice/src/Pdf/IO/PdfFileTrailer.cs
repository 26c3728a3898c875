/*
 * Wraps a PDF file trailer dictionary and exposes its Size, Prev, Root, Encrypt, Info, ID and
 * XRefStm entries as typed properties, each read or written through a static entry descriptor. A
 * trailer either adopts an existing dictionary and registers it as the root of a given object
 * collection, or creates an empty dictionary with a new collection for a file section. Static
 * helpers read the Encrypt entry with decryption suppressed and check the ID array. They take the
 * trailer and dictionary as parameters, so they can work for any IPdfFileTrailer. Seal makes the
 * dictionary read-only at the top level and locks the file-related keys.
 */
namespace RalsaLin.Office.Pdf.IO
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Objects;
    using Objects.IO;

    internal sealed class PdfFileTrailer : PdfFileObject, IPdfFileTrailer
    {
        //// Private Constant Fields

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SizeEntryInfo = new PdfDictionaryEntryInfo(
            "Size", PdfValueTypes.Number, 0x33, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Direct);

        /// <summary>
        /// Prev lacks the Required flag, so a trailer may omit it and the Prev property then
        /// returns null.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PrevEntryInfo = new PdfDictionaryEntryInfo(
            "Prev", PdfValueTypes.Number, 0x33, PdfVersion.PDF_1_0, PdfValueOptions.Direct);

        // Rationale: this dictionary entry is specified also (and pointlessly) in the table of file
        // trailer dictionary entries (Table 15 PDF 1.7)
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo IDEncryptEntryInfo = new PdfDictionaryEntryInfo(
            "ID", PdfValueTypes.Array, 0x33, PdfVersion.PDF_1_1, PdfValueOptions.Required | PdfValueOptions.Direct);
        /// <summary>
        /// XRefStm is optional and not direct-only, unlike Size and Prev, and is tagged as a PDF
        /// 1.5 entry.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo XRefStmEntryInfo = new PdfDictionaryEntryInfo(
            "XRefStm", PdfValueTypes.Number, 0x3b, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        //// Internal Constant Fields

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo RootEntryInfo = new PdfDictionaryEntryInfo(
            "Root", PdfValueTypes.Dictionary, 0x33, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Indirect);
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo EncryptEntryInfo = new PdfDictionaryEntryInfo(
            "Encrypt", PdfValueTypes.Dictionary, 0x33, PdfVersion.PDF_1_1, PdfValueOptions.Optional);
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo InfoEntryInfo = new PdfDictionaryEntryInfo(
            "Info", PdfValueTypes.Dictionary, 0x33, PdfVersion.PDF_1_0, PdfValueOptions.Indirect);
        /// <summary>
        /// Shares the "ID" key with IDEncryptEntryInfo; GetIDEntry picks this looser descriptor
        /// only when the trailer has no Encrypt entry.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo IDEntryInfo = new PdfDictionaryEntryInfo(
            "ID", PdfValueTypes.Array, 0x33, PdfVersion.PDF_1_1, PdfValueOptions.Optional);

        /// <summary>
        /// Used only for encrypted files, where each ID item must be a direct string.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo IDEncryptItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.String, 0x33, PdfValueOptions.Required | PdfValueOptions.Direct);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly PdfArrayItemInfo IDItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.String, 0x33, PdfValueOptions.Required);

        /// <summary>
        /// Static initializers run in text order and the HashSet constructor enumerates at once, so
        /// this field must stay below the five descriptors it reads, or it would collect null keys.
        /// Root and Info are not in the set.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly ICollection<PdfName> FileRelatedKeys =
            new HashSet<PdfName>(from i in FileRelatedEntryInfos select i.Key);

        // Private Fields

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfFileObjectCollection fileObjects;

        /// <summary>
        /// An iterator, so the fields it yields are read only when enumerated, which happens once,
        /// when FileRelatedKeys is initialized.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static IEnumerable<PdfDictionaryEntryInfo> FileRelatedEntryInfos
        {
            get
            {
                yield return SizeEntryInfo;
                yield return PrevEntryInfo;
                yield return EncryptEntryInfo;
                yield return IDEntryInfo;
                yield return XRefStmEntryInfo;
            }
        }

        // Internal Constructors

        internal PdfFileTrailer(PdfDictionary dictionary, PdfFileObjectCollection fileObjects)
        {
            // Links the dictionary back to this wrapper before the collection takes it as its
            // root.
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
            this.fileObjects = fileObjects;
            this.fileObjects.SetRoot(this.dictionary);
        }

        internal PdfFileTrailer(PdfFileSection fileSection)
        {
            // The new trailer starts empty, with no Size entry, so Size must be set before it is
            // read.
            this.dictionary = PdfDictionary.Create();
            this.dictionary.AttachedObject = this;
            this.fileObjects = new PdfFileObjectCollection(fileSection, this.dictionary, false);
        }

        // Internal Properties

        internal override PdfBasicCollection Source => this.dictionary;

        internal override PdfDictionary Dictionary => this.dictionary;

        private protected override bool IsRoot => true;

        internal override PdfFileObjectCollection FileObjects => this.fileObjects;

        // Public Properties

        public int Size
        {
            // Size is a required entry, so the getter dereferences the stored integer without a
            // null check.
            get => this.dictionary.GetValue<PdfInteger>(SizeEntryInfo)!.Value;
            internal set
            {
                // Zero is accepted and only negative values are rejected.
                if (value < 0)
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                this.dictionary[SizeEntryInfo] = PdfInteger.Create(value);
            }
        }

        public long? Prev
        {
            get => this.dictionary.GetValue<PdfInteger>(PrevEntryInfo)?.LongValue;
            internal set
            {
                // A null value passes this check, because a lifted comparison with null is false.
                // It then stores a null PdfInteger in place of a number.
                if (value < 0)
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                this.dictionary[PrevEntryInfo] = value.HasValue ? PdfInteger.Create(value.Value) : default(PdfInteger);
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public PdfDictionary? Root => (PdfDictionary)this.dictionary[RootEntryInfo]!;

        /// <summary>
        /// Goes through GetEncryptEntry, so a still-unread indirect Encrypt object is loaded
        /// without decryption.
        /// </summary>
        public PdfDictionary? Encrypt => GetEncryptEntry(this.dictionary);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public PdfDictionary? Info => (PdfDictionary)this.dictionary[InfoEntryInfo]!;

        /// <summary>
        /// Reading ID first reads Encrypt, because whether encryption is present decides which ID
        /// descriptor applies.
        /// </summary>
        public PdfArray? ID => GetIDEntry(this, this.dictionary);

        public long? XRefStm => this.dictionary.GetValue<PdfInteger>(XRefStmEntryInfo)?.LongValue;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        PdfDictionary IPdfFileTrailer.Source => this.dictionary;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        PdfFileObjectCollection IPdfFileTrailer.FileObjects => this.fileObjects;

        // Internal Methods

        internal override void Seal()
        {
            // Locks the dictionary itself first, then marks the Size, Prev, Encrypt, ID and
            // XRefStm values read-only.
            this.dictionary.SetShallowReadOnly();
            this.dictionary.SetReadOnly(FileRelatedKeys);
        }

        void IPdfFileTrailer.Seal() => this.Seal();

        // Public Methods

        public override string ToString() => Messages.Format("trailer << Size={0} >>", this.Size);

        // Static Methods

        internal static PdfDictionary? GetEncryptEntry(PdfDictionary dictionary)
        {
            // Only an indirect Encrypt value that has not been read yet gets special handling. It
            // is read inside a SetDoNotDecrypt scope, disposed right after ReadValue, because the
            // encryption dictionary supplies the parameters that decryption itself needs.
            if (dictionary.TryGetValue(EncryptEntryInfo.Key, out var value))
                if (value!.IsIndirect)
                {
                    var obj = (PdfIndirectObject)value;
                    if (!obj.IsRead)
                        using (obj.RootFileObjects.FileSection.File.Reader.SetDoNotDecrypt())
                            obj.ReadValue();
                }
            // By this point any indirect Encrypt object has been read, so the indexer can return
            // the dictionary value.
            return (PdfDictionary)dictionary[EncryptEntryInfo];
        }

        internal static PdfArray? GetIDEntry(IPdfFileTrailer @this, PdfDictionary dictionary)
        {
            // With encryption the ID entry is read through the Required, direct-only descriptor;
            // without it, through the optional one.
            var encrypt = @this.Encrypt != default;
            return ValidateIDEntry(
                (PdfArray)dictionary[encrypt ? IDEncryptEntryInfo : IDEntryInfo]!, encrypt, dictionary);
        }

        internal static PdfArray? ValidateIDEntry(PdfArray? value, bool encrypt, PdfDictionary dictionary)
        {
            // A missing ID is returned unchanged as null without any checks.
            if (value != default)
            {
                // An array with one or three items fails here, and the exception names whichever
                // descriptor matches the encryption state.
                if (value.Count != 2)
                    throw new InvalidPdfDictionaryEntryException(
                        Messages.InvalidPdfArrayLength(2), encrypt ? IDEncryptEntryInfo : IDEntryInfo, dictionary, value);
                // Both positions are checked against the same item descriptor, so under encryption
                // both strings must be direct.
                var itemInfo = encrypt ? IDEncryptItemInfo : IDItemInfo;
                ValidateIDEntryItem(value, 0, itemInfo);
                ValidateIDEntryItem(value, 1, itemInfo);
            }
            return value;
        }

        private static void ValidateIDEntryItem(PdfArray value, int index, PdfArrayItemInfo itemInfo)
        {
            // A default result from the typed read counts as an item that does not match the
            // descriptor, and the exception reports its index.
            if (value.GetValue<PdfString>(index, itemInfo) == default)
                throw new InvalidPdfArrayItemException(
                    "PDF array item is not according to the specification.", itemInfo, value, index);
        }
    }
}
