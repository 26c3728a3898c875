/*
 * Wraps a PDF signature dictionary of type Sig or DocTimeStamp and exposes its entries as typed
 * properties, parsing the Contents bytes into a content object only when first asked for. Signing
 * runs in order: ContentsLength reserves a Contents string, BeforeWrite checks that it exists and
 * resets ByteRange, and CreateWriter builds a PdfSignedFileWriter given both keys.
 * OverwriteContent then reads the saved file outside Contents, signs those bytes and writes the
 * result back in place. ComputeHash and OverwriteContent read the byte range the same way, with
 * offsets taken from the file header. The cached content is dropped whenever Contents is replaced
 * or overwritten.
 */
namespace RalsaLin.Office.Pdf.Forms
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using RalsaLin.Office.Cryptography;
    using RalsaLin.Office.Pdf.Objects;
    using RalsaLin.Office.Pdf.Objects.IO;
    using RalsaLin.Office.Pdf.Objects.IO.Serialization;
    using RalsaLin.Office.Pdf.Security;

    internal sealed class PdfSignature : PdfObject
    {
        /// <summary>
        /// The only Type values this wrapper accepts; both the Type getter and setter pass this
        /// array along.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfObjectType[] expectedTypes = new[]
        {
            PdfObjectType.Sig,
            PdfObjectType.DocTimeStamp
        };

        /// <summary>
        /// Each descriptor pairs a dictionary key with its value type, a PDF version and an
        /// optional or required flag; the dictionary indexer takes these descriptors in place of
        /// raw keys.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FilterEntryInfo = new PdfDictionaryEntryInfo("Filter", PdfValueTypes.Name, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SubFilterEntryInfo = new PdfDictionaryEntryInfo("SubFilter", PdfValueTypes.Name, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ByteRangeEntryInfo = new PdfDictionaryEntryInfo("ByteRange", PdfValueTypes.Array, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ReferenceEntryInfo = new PdfDictionaryEntryInfo(@"Reference", PdfValueTypes.Array, 397, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MEntryInfo = new PdfDictionaryEntryInfo("M", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LocationEntryInfo = new PdfDictionaryEntryInfo("Location", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ReasonEntryInfo = new PdfDictionaryEntryInfo("Reason", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ContactInfoEntryInfo = new PdfDictionaryEntryInfo("ContactInfo", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo Prop_BuildEntryInfo = new PdfDictionaryEntryInfo("Prop_Build", PdfValueTypes.Dictionary, 398, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        /// <summary>
        /// Contents is the one required entry here, and it is internal because CreateWriter hands
        /// its key to the signed file writer.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ContentsEntryInfo = new PdfDictionaryEntryInfo("Contents", PdfValueTypes.String, 397, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        /// <summary>
        /// Written as the Filter entry by Initialize, so only signatures built through Create get
        /// it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName DefaultFilter = PdfName.Intern(@"Adobe.PPKLite");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        /// <summary>
        /// Cache for the Content property; null means the Contents bytes must be parsed again on
        /// next access.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSignatureContent content;

        static PdfSignature()
        {
            // Registers a factory so the object layer can wrap a signature dictionary read from a
            // file in a PdfSignature without going through Create.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfSignature>(d => new PdfSignature(d)));
        }

        private PdfSignature(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Links the dictionary back to this wrapper, so later lookups through the dictionary
            // reuse this instance.
            this.dictionary.AttachedObject = this;
        }

        internal override PdfBasicCollection Source => (dictionary);

        internal override PdfDictionary Dictionary => (dictionary);

        /// <summary>Creates new <see cref="PdfSignature"/>.</summary>
        internal static PdfSignature Create()
        {
            // Built as an indirect object, then Initialize sets the default Filter; wrappers made
            // by the factory skip this step.
            PdfSignature signature = new PdfSignature(PdfDictionary.CreateIndirect());
            signature.Initialize();
            return signature;
        }

        internal override void Initialize()
        {
            (dictionary)[FilterEntryInfo] = (DefaultFilter);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override PdfObjectType Type
        {
            get => (this.GetTypeValue(false, expectedTypes));
            set => (this.SetTypeValue(value, false, expectedTypes));
        }

        /// <summary>Gets signature format.</summary>
        public PdfSignatureFormat Format
        {
            // A missing or unrecognized SubFilter name gives the enum's default value through
            // GetValueOrDefault.
            get => (PdfEnum.GetEnum<PdfSignatureFormat>((PdfName)dictionary[SubFilterEntryInfo]).GetValueOrDefault());
            internal set => (dictionary)[SubFilterEntryInfo] = (PdfEnum.GetName<PdfSignatureFormat>(value));
        }

        /// <summary>Gets the signature content.</summary>
        public PdfSignatureContent Content
        {
            get
            {
                if (null == content)
                {
                    // A DocTimeStamp signature gets timestamp content; every other type is parsed
                    // as ordinary signature content.
                    byte[] bytes = ContentsEntry.Value.ToArray();
                    content = (Type == PdfObjectType.DocTimeStamp)
                        ? new PdfTimestampSignatureContent(bytes)
                        : new PdfSignatureContent(bytes);
                }
                return (content);
            }
            internal set => (content) = (value);
        }

        /// <summary>Gets or sets a reserved space for signature.</summary>
        public int ContentsLength
        {
            get => (ContentsEntry.Length);
            // Replaces Contents with a hexadecimal string of value zero bytes, which reserves room
            // for a later signature; for 8192 the string holds 8192 bytes and is written as 16384
            // hex digits.
            set => (ContentsEntry) = (PdfString.Create(PdfStringForm.Hexadecimal, new byte[value]));
        }

        /// <summary>Gets or sets date and time of signing.</summary>
        public DateTimeOffset? Date
        {
            // A missing M entry, or one that is not a string, gives null.
            get => (dictionary[MEntryInfo] is PdfString s ? PdfStringHelper.ToDate(s) : null);
            set => (dictionary)[MEntryInfo] = (PdfStringHelper.ToPdfString(value));
        }

        /// <summary>Gets or sets the reason for signing.</summary>
        public string Reason
        {
            get => (((PdfString)dictionary[ReasonEntryInfo])?.ToString());
            set => (dictionary)[ReasonEntryInfo] = (PdfString.CreateOrNull(value));
        }

        /// <summary>Gets or sets the location of signing.</summary>
        public string Location
        {
            get => (((PdfString)dictionary[LocationEntryInfo])?.ToString());
            set => (dictionary)[LocationEntryInfo] = (PdfString.CreateOrNull(value));
        }

        /// <summary>Gets or sets the name of the signer.</summary>
        public string Name
        {
            // Unlike Reason and Location, any stored object is turned into text through ToString,
            // not only a PdfString.
            get => (dictionary[NameEntryInfo]?.ToString());
            set => (dictionary)[NameEntryInfo] = (PdfString.CreateOrNull(value));
        }

        /// <summary>Gets or sets the contact info.</summary>
        public string ContactInfo
        {
            get => (dictionary[ContactInfoEntryInfo]?.ToString());
            set => (dictionary)[ContactInfoEntryInfo] = (PdfString.CreateOrNull(value));
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfString ContentsEntry
        {
            get => (dictionary.GetValue<PdfString>(ContentsEntryInfo));
            private set
            {
                (dictionary)[ContentsEntryInfo] = (value);
                (content) = (null);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool HasByteRange => (dictionary.ContainsKey(ByteRangeEntryInfo.Key));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray ByteRangeEntry
        {
            get => (dictionary.GetValue<PdfArray>(ByteRangeEntryInfo));
            set => (dictionary)[ByteRangeEntryInfo] = (value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal long[] ByteRange
        {
            get
            {
                PdfArray range = ByteRangeEntry;
                long[] value = new long[range.Count];
                // Every element must be a PdfInteger; a typical range such as [0 1000 9192 500]
                // holds two offset and length pairs around the Contents string.
                for (int i = 0; i < value.Length; i++) (value)[i] = ((PdfInteger)range[i]).LongValue;
                return (value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArray Reference
        {
            get => ((PdfArray)dictionary[ReferenceEntryInfo]);
            set => (dictionary)[ReferenceEntryInfo] = (value);
        }

        /// <summary>Gets the collection of properties of signature lock dictionaries.</summary>
        public IList<PdfSignatureLock> Locks
        {
            get
            {
                // With no Reference entry there are no locks and null is returned.
                PdfArray references = (PdfArray)dictionary[ReferenceEntryInfo];
                if (null != references)
                {
                    object value = references.AttachedObject;
                    if (null != value) return ((PdfSignatureLockCollection)value);
                    // The array is made shallow read-only before the lock collection is attached;
                    // later calls find the attached collection and return it directly.
                    references.SetShallowReadOnlyDirect();
                    return (references.GetOrCreateAttachedObject<PdfSignatureLockCollection>());
                }
                return (null);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsAuthorSignature
        {
            get
            {
                IList<PdfSignatureLock> locks = Locks;
                if (null != locks)
                {
                    // A single lock that carries an author permission is enough to mark this as an
                    // author signature.
                    foreach (PdfSignatureLock l in locks)
                        if (null != l.AuthorPermission) return (true);
                }
                return (false);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFileSection FileSection => (dictionary.IndirectRoot.FileObjectId?.EntrySection);

        /// <version since="35.2.58.91">Now returns -1 if signature has no file section or has no refeference to file section.</version>
        public int FileSectionDepth => ((FileSection) ?.Depth ?? -1);

        /// <summary>Validates signature.</summary>
        public PdfSignatureValidationResult Validate()
        {
            // A signature not attached to a PdfDocument cannot be checked and is reported as
            // Invalid; otherwise the document's validator does the work.
            PdfDocument document = Source.Root?.AttachedObject as PdfDocument;
            if (null == document) return (PdfSignatureValidationResult.Invalid);
            return (document.SecurityStore.Validator.Validate(this, document));
        }

        /// <summary>Computes a hash of the signed data.</summary>
        public byte[] ComputeHash(PdfHashAlgorithm hashAlgorithm)
        {
            // Returns null rather than throwing when there is no byte range, no owning document or
            // no underlying file.
            if (!HasByteRange) return (null);
            PdfDocument document = Source.Root?.AttachedObject as PdfDocument;
            if (null == document) return (null);
            PdfFile file = document.FileObjects?.FileSection.File;
            if (null == file) return (null);
            long[] byteRange = ByteRange;
            // ByteRange offsets count from the file header, so each range start is shifted by its
            // position; with the header at 0 and [0 1000 9192 500], bytes 0 to 999 and 9192 to
            // 9691 are hashed.
            long baseline = file.Header.Position;
            long position = byteRange[0] + baseline;
            long length = byteRange[1];
            long position2 = byteRange[2] + baseline;
            long length2 = byteRange[3];
            // The first range has to begin exactly at the header; any other start gives null.
            if (position != baseline) return (null);

            PdfFileStream stream = file.Stream;
            stream.Position = position;
            // The stream yields both ranges and skips the Contents string between them, and the
            // algorithm is chosen by its enum name.
            using (Stream s = PdfSignedFileWriter.GetFileStreamWithoutContents(stream, length, position2, length2))
                return (HashAlgorithmOids.ComputeHash(hashAlgorithm.ToString(), s));
        }

        internal void SetProp_Build(string name, string rex)
        {
            // When both values are empty nothing is written and any existing Prop_Build entry
            // stays.
            if (string.IsNullOrEmpty(name) && string.IsNullOrEmpty(rex)) return;
            PdfDictionary application = PdfDictionary.Create(3);
            if (!string.IsNullOrEmpty(name)) application.Add(PdfName.Create("Name"), PdfName.Create(name));
            if (!string.IsNullOrEmpty(rex)) application.Add(PdfName.Create("REx"), PdfString.Create(rex));
            PdfDictionary pdfBuild = PdfDictionary.Create(1);
            // The result is Prop_Build << /App << /Name name /REx rex >> >>, with Name stored as a
            // PDF name and REx as a string.
            pdfBuild.Add(PdfName.Create("App"), application);
            (dictionary)[Prop_BuildEntryInfo] = (pdfBuild);
        }

        internal void BeforeWrite(DateTimeOffset buildTime, IPdfSigner signerOrTimestamper, PdfSignatureAppearance appearance)
        {
            // Contents must already be reserved through ContentsLength, because the writer needs a
            // placeholder of known size.
            if (!dictionary.ContainsKey(ContentsEntryInfo.Key)) throw (new InvalidOperationException(Messages.SignatureContentsNotInitialized(nameof(ContentsLength), nameof(PdfSignature), nameof(PdfSignatureField))));
            // Any indirect child in the signature dictionary stops the write at this point.
            if (dictionary.HasIndirectChild()) throw (new InvalidOperationException("When a byte range digest is present in a signature, all values in the signature dictionary shall be direct objects."));
            // ByteRange ends up present but empty, either newly created or cleared, so no stale
            // offsets from an earlier save are written.
            PdfArray byteRange = ByteRangeEntry;
            if (null == byteRange)
            {
                ByteRangeEntry = PdfArray.Create(4);
            }
            else if (byteRange.Count > 0)
            {
                byteRange.Clear();
            }
            // Dates are refreshed to buildTime only for a PdfSigner with UpdateDate set, and only
            // where a date already exists: the signer's date when it is non-null, and M when the
            // entry is present.
            if (signerOrTimestamper is PdfSigner signer && signer.UpdateDate)
            {
                if (null != signer.Date) signer.Date = (buildTime);
                if (dictionary.ContainsKey(MEntryInfo.Key)) (Date) = (buildTime);
                // The visible appearance is redrawn only when it shows a date and some date is
                // known; its own date is replaced only if one was specified.
                if (appearance.IsVisible && appearance.IsDateVisible && (appearance.Date ?? signer.Date) != null)
                {
                    if (appearance.IsDateSpecified) appearance.Date = (buildTime);
                    appearance.Update(true);
                }
            }
        }

        internal PdfSignedFileWriter CreateWriter(Stream stream, PdfFileWriterSettings settings)
        {
            // The writer gets the Contents and ByteRange keys so it can find both entries in this
            // dictionary while writing.
            return (new PdfSignedFileWriter(dictionary, ContentsEntryInfo.Key, ByteRangeEntryInfo.Key, stream, settings));
        }

        /// <summary>
        /// Performs the same byte range checks as ComputeHash, but returns false where ComputeHash
        /// returns null.
        /// </summary>
        internal bool OverwriteContent(IPdfSigner signer)
        {
            if (!HasByteRange) return (false);
            PdfDocument document = Source.Root?.AttachedObject as PdfDocument;
            if (null == document) return (false);
            PdfFile file = document.FileObjects?.FileSection.File;
            if (null == file) return (false);
            long[] byteRange = ByteRange;
            long baseline = file.Header.Position;
            long position = byteRange[0] + baseline;
            long length = byteRange[1];
            long position2 = byteRange[2] + baseline;
            long length2 = byteRange[3];
            if (position != baseline) return (false);

            PdfFileStream stream = file.Stream;
            // The position is set before the reader is opened, because the first range is read
            // from the stream's current position.
            stream.Position = position;
            using (Stream s = PdfSignedFileWriter.GetFileStreamWithoutContents(stream, length, position2, length2))
            using (PdfSignedFileWriter writer = CreateWriter(stream, document.SaveOptions.CreateWriterSettings()))
                writer.WriteContents(signer.ComputeSignature(s), baseline + length);
            // The cache is cleared so that Content parses the bytes just written.
            content = null;
            return (true);
        }
    }
}
