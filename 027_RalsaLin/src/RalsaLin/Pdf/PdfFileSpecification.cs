/*
 * Wraps a PDF file specification dictionary as a typed object, so the file name, URL flag,
 * embedded file, related files, description, thumbnail, relationship and encrypted payload can be
 * read and written through properties. Factory methods build a new indirect dictionary, set its
 * Type and name, and optionally attach an embedded file stream. Name entries (UF, F, DOS, Mac,
 * Unix) are shared between the main dictionary and its EF and RF sub-dictionaries; GetNameEntry
 * reads them in a fixed priority order and SetNameEntry collapses them to a single F entry. The
 * nested RelatedFilesCollection exposes the RF array as key/embedded-file pairs stored flat, two
 * array slots per item.
 */
using RalsaLin.Pdf.Objects;
using __LP = RalsaLin.Messages;
using __LPO = RalsaLin.Pdf.Objects;
using __LPP = RalsaLin.Pdf.Portfolios;

namespace RalsaLin.Pdf
{
    internal sealed class PdfFileSpecification : PdfObject
    {
        // Specification pages named by the trailer's entry infos, used only for help links; the
        // values are unknown.
        internal const int ISO_32000_2008 = 0;
        internal const int ISO_32000_2008_HybridReference = 0;

        #region Entries

        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo FSEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "FS", __LPO.PdfValueTypes.Name, 110);
        /// <summary>
        /// F, UF, DOS, Mac and Unix accept string, array or stream values because the same keys are
        /// reused inside the EF and RF sub-dictionaries, where SetNameEntry stores an embedded file
        /// stream or a related-files array under F.
        /// </summary>
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo FEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "F", __LPO.PdfValueTypes.String | __LPO.PdfValueTypes.Array | __LPO.PdfValueTypes.Stream, 110);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo UFEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "UF", __LPO.PdfValueTypes.String | __LPO.PdfValueTypes.Array | __LPO.PdfValueTypes.Stream, 110, PdfVersion.PDF_1_7);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo DOSEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "DOS", __LPO.PdfValueTypes.String | __LPO.PdfValueTypes.Array | __LPO.PdfValueTypes.Stream, 110);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo MacEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "Mac", __LPO.PdfValueTypes.String | __LPO.PdfValueTypes.Array | __LPO.PdfValueTypes.Stream, 110);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo UnixEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "Unix", __LPO.PdfValueTypes.String | __LPO.PdfValueTypes.Array | __LPO.PdfValueTypes.Stream, 110);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo IDEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "ID", __LPO.PdfValueTypes.Array, 111);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo VEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "V", __LPO.PdfValueTypes.Boolean, 111, PdfVersion.PDF_1_2);
        /// <summary>
        /// EF and RF are sub-dictionaries keyed by the same name entries; EF holds the embedded
        /// file stream and RF holds the related-files array.
        /// </summary>
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo EFEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "EF", __LPO.PdfValueTypes.Dictionary, 111, PdfVersion.PDF_1_3);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo RFEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "RF", __LPO.PdfValueTypes.Dictionary, 111, PdfVersion.PDF_1_3);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo DescEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "Desc", __LPO.PdfValueTypes.String, 111, PdfVersion.PDF_1_6);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo ThumbEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "Thumb", __LPO.PdfValueTypes.Stream, 0, PdfVersion.PDF_2_0);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo AFRelationshipEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "AFRelationship", __LPO.PdfValueTypes.Name, 0, PdfVersion.PDF_2_0);
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo EPEntryInfo = new __LPO.PdfDictionaryEntryInfo(
          "EP", __LPO.PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0);

        #endregion

        /// <summary>
        /// Interned name compared against the FS entry by IsUrl; FS is either this name or absent.
        /// </summary>
        private static readonly global::RalsaLin.Pdf.Objects.PdfName URLName = __LPO.PdfName.Intern("URL");
        /// <summary>
        /// Lookup priority for GetNameEntry and the set of keys SetNameEntry clears. This
        /// initializer reads the entry fields above it, and static initializers run in textual
        /// order, so moving it above those fields would fill the array with nulls.
        /// </summary>
        private static readonly global::RalsaLin.Pdf.Objects.PdfDictionaryEntryInfo[] nameEntryInfos = CreateNameEntryInfos();

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly global::RalsaLin.Pdf.Objects.PdfDictionary dictionary;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfFileSpecification.RelatedFilesCollection relatedFiles;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private global::RalsaLin.Pdf.Portfolios.PdfPortfolioFieldValueDictionary portfolioFieldValues;

        internal override global::RalsaLin.Pdf.Objects.PdfBasicCollection Source => this.dictionary;
        internal override global::RalsaLin.Pdf.Objects.PdfDictionary Dictionary => this.dictionary;

        #region static members

        /// <summary>
        /// Registers a factory with PdfBasicCollection so that
        /// GetOrCreateAttachedObject&lt;PdfFileSpecification&gt; on an existing dictionary, as in
        /// GetFileSpecificationString, can build the wrapper through the private constructor.
        /// </summary>
        static PdfFileSpecification()
        {
            __LPO.PdfBasicCollection.RegisterAttachedObjectFactory(
              PdfObjectFactory.FromDictionary<PdfFileSpecification>(dict => new PdfFileSpecification(dict)));
        }

        /// <summary>
        /// Builds a fresh indirect dictionary, sets Type to Filespec, then sets Name, which writes
        /// both UF and F. An empty or null name makes the Name setter throw after the dictionary
        /// was already created.
        /// </summary>
        internal static PdfFileSpecification Create(string name)
        {
            var @fileSpecification = new PdfFileSpecification(global::RalsaLin.Pdf.Objects.PdfDictionary.CreateIndirect());
            @fileSpecification.Initialize();
            @fileSpecification.Name = name;
            return @fileSpecification;
        }

        /// <summary>
        /// Same as Create, but also marks FS as URL, so the name is read as a URL.
        /// </summary>
        internal static PdfFileSpecification CreateUrl(string url)
        {
            var @fileSpecification = PdfFileSpecification.Create(url);
            @fileSpecification.IsUrl = true;
            return @fileSpecification;
        }

        /// <summary>
        /// PdfEmbeddedFile.Create also reports the URI it resolved from filePath. A file URI keeps
        /// only the file-name part as the specification name; any other URI keeps the full string
        /// and marks the specification as a URL. Example: a local path such as a folder plus
        /// "report.txt" gives name "report.txt" and IsUrl false.
        /// </summary>
        internal static PdfFileSpecification CreateEmbedded(string filePath, PdfEmbeddedFileSpecificationTree embeddedFiles,
            bool createUniqueEmbeddedFilesKey, int portfolioFolderId, out global::RalsaLin.Pdf.Objects.PdfString key)
        {
            if (string.IsNullOrEmpty(filePath))
                throw new global::System.ArgumentNullException(nameof(filePath), "Argument cannot be null or empty.");
            System.Uri uri;
            var @embeddedFile = PdfEmbeddedFile.Create(
                @filePath, out uri);

            string name;
            bool isUrl;
            if (uri.IsFile)
            {
                name = global::System.IO.Path.GetFileName(@filePath);
                isUrl = false;
            }
            else
            {
                name = @filePath;
                isUrl = true;
            }
            // With a tree, the key is either made unique against existing keys, which may also
            // change the name used below, or built directly from the name and the portfolio folder
            // id. Without a tree, no key is produced and key is null.
            if (embeddedFiles != null)
            {
                if (createUniqueEmbeddedFilesKey)
                    name = @embeddedFiles.CreateUniqueKey(@name, isUrl, portfolioFolderId, out key);
                else
                    key = PdfEmbeddedFileSpecificationTree.CreateKey(
                        name, portfolioFolderId);
            }
            else
                key = null;
            var @fileSpecification = PdfFileSpecification.Create(name);
            if (isUrl)
                @fileSpecification.IsUrl = true;
            // Assigning EmbeddedFile also fixes the Type and makes the dictionary indirect through
            // SetTypeAndMakeIndirectIfNeeded.
            @fileSpecification.EmbeddedFile = @embeddedFile;
            return @fileSpecification;
        }

        /// <summary>
        /// Uses FileInfo.Name, so only the file name, without directory, becomes the specification
        /// name; no URL handling or embedded-files key is done here.
        /// </summary>
        internal static PdfFileSpecification CreateEmbedded(global::System.IO.FileInfo fileInfo)
        {
            var @embeddedFile = PdfEmbeddedFile.Create(
              @fileInfo);
            var @fileSpecification = PdfFileSpecification.Create(@fileInfo.Name);
            @fileSpecification.EmbeddedFile = @embeddedFile;
            return @fileSpecification;
        }

        private static __LPO.PdfDictionaryEntryInfo[] CreateNameEntryInfos()
        {
            return new[]
            {
                UFEntryInfo,
                FEntryInfo,
                DOSEntryInfo,
                MacEntryInfo,
                UnixEntryInfo
            };
        }

        #endregion

        /// <summary>
        /// Private so instances come only from the factories or the registered attached-object
        /// factory; the dictionary must not already belong to another wrapper, since AttachedObject
        /// is overwritten.
        /// </summary>
        private PdfFileSpecification(global::RalsaLin.Pdf.Objects.PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }
        internal override void Initialize()
        {
            this.Type = PdfObjectType.Filespec;
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfDocument Document => (PdfDocument)this.dictionary.Root?.AttachedObject;

        internal override PdfObjectType Type
        {
            get => this.GetTypeValue(false, PdfObjectType.Filespec);
            set => this.SetTypeValue(value, false, PdfObjectType.Filespec);
        }
        /// <summary>
        /// Reads true only when FS is the URL name; assigning false writes null to FS rather than
        /// another name.
        /// </summary>
        public bool IsUrl { get => PdfFileSpecification.URLName.Equals(dictionary[FSEntryInfo]); set => dictionary[FSEntryInfo] = value ? PdfFileSpecification.URLName : null; }
        public string Name {
            get {
                // GetNameEntry returns the first present of UF, F, DOS, Mac, Unix, so UF wins when
                // both UF and F exist. The cast assumes that entry is a string; an array or stream
                // there would fail the cast.
                var @string = (global::RalsaLin.Pdf.Objects.PdfString)PdfFileSpecification.GetNameEntry(dictionary, out __LPO.PdfDictionaryEntryInfo @entryInfo);
                if (@string != null)
                {
                    // If the String is not a text string, the encoding is unspecified and is presumed to be PDFDocEncoding.
                    // Text strings are encoded in either PDFDocEncoding or in the UTF-16BE Unicode character encoding using the language-independent Unicode values defined starting in PDF 2.0.
                    if (!object.ReferenceEquals(@entryInfo, PdfFileSpecification.UFEntryInfo))
                        return @string.ToString((global::RalsaLin.Pdf.Text.IPdfEncoding)global::RalsaLin.Pdf.Text.PdfEncoding.Byte); // PdfDocEncoding
                    // Only a value found under UF reaches this line.
                    return @string.ToString(); // Text string encoding
                }
                return null;
            }
            set
            {
                // Rejects empty names so UF and F are never written empty; the check runs before
                // any entry is touched.
                if (string.IsNullOrEmpty(value))
                    throw new global::System.ArgumentNullException(nameof(value), "Argument cannot be null or empty.");
                dictionary[UFEntryInfo] = global::RalsaLin.Pdf.Objects.PdfString.Create(@value); // Unicode file name
                // F is written as an ASCII literal, while UF keeps the full text, so non-ASCII
                // names stay readable only through UF. The platform-specific DOS, Mac and Unix
                // entries are then removed so no stale name outranks UF or F in GetNameEntry.
                dictionary[FEntryInfo] = global::RalsaLin.Pdf.Objects.PdfString.Create(@value, global::RalsaLin.Pdf.Text.PdfEncoding.ASCII, __LPO.PdfStringForm.Literal); // ASCII file name (fallback)
                dictionary.Remove(PdfFileSpecification.DOSEntryInfo.Key);
                dictionary.Remove(PdfFileSpecification.MacEntryInfo.Key);
                dictionary.Remove(PdfFileSpecification.UnixEntryInfo.Key);

                // Remove obsolete name file specification entries from EF/RF dictionaries if this file specification is used by embedded files.
                // Entry F was overwrited above, so remove EF/RF only if they contain single F entry.

                global::RalsaLin.Pdf.Objects.PdfDictionary entry;
                if ((entry = (global::RalsaLin.Pdf.Objects.PdfDictionary)dictionary[PdfFileSpecification.EFEntryInfo]) != null)
                {
                    global::RalsaLin.Pdf.Objects.PdfBasicObject name;
                    __LPO.PdfDictionaryEntryInfo nameEntryInfo;
                    // The EF dictionary is rewritten to a single F entry holding the same object
                    // whenever its first name entry is not F or it has more than one entry.
                    // Example: EF with UF and F both set finds UF first, so SetNameEntry clears
                    // both and stores the stream under F alone.
                    if ((name = PdfFileSpecification.GetNameEntry(entry, out nameEntryInfo)) != null &&
                      (!object.ReferenceEquals(nameEntryInfo, PdfFileSpecification.FEntryInfo) || entry.Count != 1)) // Singe file entry, keep
                    {
                        this.SetNameEntry(PdfFileSpecification.EFEntryInfo, (global::RalsaLin.Pdf.Objects.PdfBasicContainer)name);
                    }
                }
                // Same normalization for RF, whose name entry holds the related-files array rather
                // than a stream.
                if ((entry = (global::RalsaLin.Pdf.Objects.PdfDictionary)dictionary[PdfFileSpecification.RFEntryInfo]) != null)
                {
                    global::RalsaLin.Pdf.Objects.PdfBasicObject name;
                    __LPO.PdfDictionaryEntryInfo nameEntryInfo;
                    if ((name = PdfFileSpecification.GetNameEntry(entry, out nameEntryInfo)) != null &&
                      (!object.ReferenceEquals(nameEntryInfo, PdfFileSpecification.FEntryInfo) || entry.Count != 1)) // Singe file entry, keep
                    {
                        this.SetNameEntry(PdfFileSpecification.RFEntryInfo, (global::RalsaLin.Pdf.Objects.PdfBasicContainer)name);
                    }
                }
            }
        }

        /// <summary>
        /// Compared by reference with PdfBoolean.True, so both an absent V and V false read as
        /// false; assigning false writes null.
        /// </summary>
        public bool IsVolatile { get => dictionary[VEntryInfo] == global::RalsaLin.Pdf.Objects.PdfBoolean.True;
            set => dictionary[VEntryInfo] = value ? global::RalsaLin.Pdf.Objects.PdfBoolean.True : null;
        }

        /// <summary>
        /// The embedded file.
        /// The file can be obtained by getting embedded file stream or through the attached object.
        /// </summary>
        public PdfEmbeddedFile EmbeddedFile
        {
            get
            {
                __LPO.PdfDictionaryEntryInfo nameEntryInfo;
                // Reads the stream from the first name entry inside EF; a missing EF dictionary
                // makes GetNameEntry return null, and the property then returns null.
                var @stream = (global::RalsaLin.Pdf.Objects.PdfStream)PdfFileSpecification.GetNameEntry(
                  (global::RalsaLin.Pdf.Objects.PdfDictionary)dictionary[PdfFileSpecification.EFEntryInfo], out nameEntryInfo);
                return @stream?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFile>();
            }
            private set
            {
                if (value != null)
                {
                    // Stores the file's stream under EF's F entry, replacing any earlier name
                    // entries in EF.
                    this.SetNameEntry(PdfFileSpecification.EFEntryInfo, value.Dictionary.Stream);

                    // Remove obsolete name file specification entries from RF dictionary if this file specification is used by embedded files.
                    // Entry F was overwrited by SetNameEntry() in setter above, so remove RF only if it contains single F entry.

                    global::RalsaLin.Pdf.Objects.PdfDictionary entry;
                    if ((entry = (global::RalsaLin.Pdf.Objects.PdfDictionary)dictionary[PdfFileSpecification.RFEntryInfo]) != null)
                    {
                        global::RalsaLin.Pdf.Objects.PdfBasicObject name;
                        __LPO.PdfDictionaryEntryInfo nameEntryInfo;
                        if ((name = PdfFileSpecification.GetNameEntry(entry, out nameEntryInfo)) != null &&
                          (!object.ReferenceEquals(nameEntryInfo, PdfFileSpecification.FEntryInfo) || entry.Count != 1)) // Singe file entry, keep
                        {
                            this.SetNameEntry(PdfFileSpecification.RFEntryInfo, (global::RalsaLin.Pdf.Objects.PdfBasicContainer)name);
                        }
                    }

                    // Must run after EF is set, because it makes the dictionary indirect and fixes
                    // its Type once an embedded file is present.
                    SetTypeAndMakeIndirectIfNeeded();
                }
                else
                {
                    // RF is removed together with EF because related files can only be added while
                    // an embedded file exists, as InsertItem checks.
                    dictionary.Remove(PdfFileSpecification.EFEntryInfo.Key);
                    dictionary.Remove(PdfFileSpecification.RFEntryInfo.Key);
                }
            }
        }
        /// <summary>
        /// Replaces any current embedded file with a new empty one and returns it so its content
        /// can be filled in.
        /// </summary>
        public PdfEmbeddedFile SetEmbeddedFile()
        {
            var @embeddedFile = PdfEmbeddedFile.Create();
            this.EmbeddedFile = @embeddedFile;
            return @embeddedFile;
        }
        /// <summary>
        /// The URI reported by PdfEmbeddedFile.Create is not used here, so unlike CreateEmbedded
        /// this neither renames the specification nor sets IsUrl.
        /// </summary>
        public PdfEmbeddedFile SetEmbeddedFile(string filePath)
        {
            System.Uri uri;
            var @embeddedFile = PdfEmbeddedFile.Create(
              @filePath, out uri);
            this.EmbeddedFile = @embeddedFile;
            return @embeddedFile;
        }

        /// <summary>
        /// Related files, containing name/embedded file tuples.
        /// </summary>
        public PdfCollection<System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile>> RelatedFiles
        {
            // The collection is a view over RF and is cached, so repeated reads return the same
            // instance.
            get { return this.relatedFiles ?? (this.relatedFiles = new PdfFileSpecification.RelatedFilesCollection(this)); }
        }
        /// <summary>
        /// Adds a new embedded file with the specified key to the related files.
        /// </summary>
        public PdfEmbeddedFile AddRelatedFile(__LPO.PdfString key)
        {
            // A new empty embedded file is appended through the collection's Add, which reaches
            // InsertItem; that throws when this specification has no EmbeddedFile and RF is still
            // empty.
            if (key == null)
                throw new System.ArgumentNullException(nameof(key));
            var @embeddedFile = PdfEmbeddedFile.Create();
            this.RelatedFiles.Add(
              new System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile>(key, embeddedFile));
            return @embeddedFile;
        }

        /// <summary>
        /// The file description (PDF 1.6), if one was specified in the file specification.
        /// </summary>
        public string Description { get => this.dictionary[DescEntryInfo]?.ToString();
            // CreateOrNull turns a null value into null, so assigning null writes null to Desc.
            set => this.dictionary[DescEntryInfo] = __LPO.PdfString.CreateOrNull(value);
        }

        /// <summary>
        /// Portfolio field values of this file specification.
        /// </summary>
        public global::RalsaLin.Pdf.Portfolios.PdfPortfolioFieldValueDictionary PortfolioFieldValues
        {
            // The dictionary view is built once over this specification's own dictionary.
            get { return this.portfolioFieldValues ?? (this.portfolioFieldValues = new __LPP.PdfPortfolioFieldValueDictionary(dictionary)); }
        }

        /// <summary>
        /// Returns the portfolio folder of the embedded file if the document contains a portfolio, otherwise returns null.
        /// </summary>
        public global::RalsaLin.Pdf.Portfolios.PdfPortfolioFolder PortfolioFolder
        {
            get
            {
                PdfDocument document;
                // Each step returns null when its link is missing: no owning document, no
                // portfolio, or this specification not found in the document's embedded files
                // tree.
                if ((document = this.Document) == null) // The file specification doesn't belong to this document.
                    return null;
                __LPP.PdfPortfolio portfolio;
                if ((portfolio = document.Portfolio) == null)
                    return null;
                global::RalsaLin.Pdf.Objects.PdfString key;
                if (!document.EmbeddedFiles.TryGetKey(this, out key))
                    return null;
                __LPP.PdfPortfolioFolder folder;
                // The folder id is decoded from the embedded-files key; a folder that is not found
                // and the root folder both yield null, so only files in a subfolder report one.
                if ((folder = portfolio.RootFolder.GetFolderFromId(
                  PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(key))) == null ||
                  folder.IsRootFolder)
                {
                    return null;
                }
                return folder;
            }
        }

        /// <summary>
        /// Provides an image for representing this file.
        /// </summary>
        public global::RalsaLin.Pdf.Content.PdfImage Thumbnail
        {
            get
            {
                // Reads the Thumb stream and wraps it as an image through the attached-object
                // mechanism; assigning null writes null to Thumb.
                var stream = (global::RalsaLin.Pdf.Objects.PdfStream)dictionary[PdfFileSpecification.ThumbEntryInfo];
                return stream?.Dictionary.GetOrCreateAttachedObject<global::RalsaLin.Pdf.Content.PdfImage>();
            }
            set => dictionary[ThumbEntryInfo] = value != null ? value.Dictionary.Stream : null;
        }

        /// <summary>
        /// The optional PDF 2.0 relationship of this file to the associating PDF file content.
        /// </summary>
        public PdfAssociatedFileRelationshipType AssociatedRelationshipType
        {
            // A missing Thumb-style name, or a name PdfEnum cannot map, reads as Unspecified;
            // assigning Unspecified writes null, so the entry is never written with that value by
            // this setter.
            get => PdfEnum.GetEnum<PdfAssociatedFileRelationshipType>(dictionary.GetValue<__LPO.PdfName>(AFRelationshipEntryInfo)) ??
              PdfAssociatedFileRelationshipType.Unspecified;
            set => dictionary[AFRelationshipEntryInfo] = value != PdfAssociatedFileRelationshipType.Unspecified ?
              PdfEnum.GetName<PdfAssociatedFileRelationshipType>(value) : null;
        }
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool HasAssociatedRelationship => dictionary.ContainsKey(AFRelationshipEntryInfo.Key);
        /// <summary>
        /// Unlike the AssociatedRelationshipType setter, this writes whatever name PdfEnum.GetName
        /// returns for every value, without the Unspecified check, so the key is present afterwards
        /// unless that name is null.
        /// </summary>
        internal void SetAssociatedRelationshipType(PdfAssociatedFileRelationshipType value)
        {
            this.dictionary[AFRelationshipEntryInfo] = PdfEnum.GetName<PdfAssociatedFileRelationshipType>(value);
        }

        /// <summary>
        /// The optional PDF 2.0 encrypted payload dictionary.
        /// </summary>
        public global::RalsaLin.Pdf.Security.PdfEncryptedPayload EncryptedPayload
        {
            get
            {
                // Wraps the EP dictionary as an encrypted payload object; returns null when EP is
                // absent.
                var dict = (global::RalsaLin.Pdf.Objects.PdfDictionary)dictionary[EPEntryInfo];
                return dict?.GetOrCreateAttachedObject<global::RalsaLin.Pdf.Security.PdfEncryptedPayload>();
            }
            private set => this.dictionary[EPEntryInfo] = value != null ? value.Dictionary.AsSettable(true) : null;
        }
        /// <summary>
        /// Creates a payload for the given filter name, stores its dictionary under EP and returns
        /// it for further setup.
        /// </summary>
        public global::RalsaLin.Pdf.Security.PdfEncryptedPayload SetEncryptedPayload(string cryptographicFilterName)
        {
            var @encryptedPayload = global::RalsaLin.Pdf.Security.PdfEncryptedPayload.Create(
              @cryptographicFilterName);
            this.EncryptedPayload = @encryptedPayload;
            return @encryptedPayload;
        }

        /// <summary>
        /// Returns the file name, or the base string if there is none.
        /// </summary>
        public override string ToString()
        {
            // Name decodes the first present name entry, so a specification with none of UF, F,
            // DOS, Mac or Unix falls back to the base text.
            return this.Name ?? base.ToString();
        }

        #region static members

        /// <summary>
        /// A file specification value may be a plain string or a dictionary; non-dictionaries are
        /// returned as their text, dictionaries are wrapped through the registered factory and
        /// their Name is returned.
        /// </summary>
        internal static string GetFileSpecificationString(global::RalsaLin.Pdf.Objects.PdfBasicObject value)
        {
            if (value == null)
                return null;
            if (value.ObjectType != __LPO.PdfBasicObjectType.Dictionary)
                return value.ToString();
            return ((global::RalsaLin.Pdf.Objects.PdfDictionary)value).GetOrCreateAttachedObject<PdfFileSpecification>().
              Name;
        }

        #endregion

        #region helper members

        /// <summary>
        /// Scans in nameEntryInfos order and reports which entry matched through nameEntryInfo, so
        /// callers can tell UF from F or from the platform entries. A null dictionary or one with
        /// none of the five keys gives null for both outputs.
        /// </summary>
        private static global::RalsaLin.Pdf.Objects.PdfBasicObject GetNameEntry(
          global::RalsaLin.Pdf.Objects.PdfDictionary dict, out __LPO.PdfDictionaryEntryInfo nameEntryInfo)
        {
            if (dict == null)
            {
                nameEntryInfo = null;
                return null;
            }
            for (int i = 0; i < PdfFileSpecification.nameEntryInfos.Length; i++)
            {
                nameEntryInfo = PdfFileSpecification.nameEntryInfos[i];
                global::RalsaLin.Pdf.Objects.PdfBasicObject @object;
                if ((@object = dict[nameEntryInfo]) != null)
                    return @object;
            }
            nameEntryInfo = null;
            return null;
        }
        private void SetNameEntry(__LPO.PdfDictionaryEntryInfo entryInfo,
          global::RalsaLin.Pdf.Objects.PdfBasicContainer value/*File specification or stream*/)
        {
            // A null value removes the entry before the lookup below; callers in this class always
            // pass a non-null value.
            if (value == null)
                dictionary.Remove(entryInfo.Key);

            // An absent dictionary, or one that is the value of an indirect object, is replaced by
            // a new direct dictionary of capacity 1, so the indirect one is left unmodified. A
            // direct one is kept and only its name entries are cleared, so other keys in it
            // survive.
            var dict = (global::RalsaLin.Pdf.Objects.PdfDictionary)dictionary[entryInfo];
            if (dict == null || dict.IsValueOfIndirect)
                dictionary[entryInfo] = dict = global::RalsaLin.Pdf.Objects.PdfDictionary.Create(1);
            else // Remove previous entries
            {
                for (int i = 0; i < PdfFileSpecification.nameEntryInfos.Length; i++)
                    dict.Remove(PdfFileSpecification.nameEntryInfos[i].Key);
            }
            // Only F is written, so after this call GetNameEntry on the sub-dictionary always
            // finds the value under F.
            dict[PdfFileSpecification.FEntryInfo] = value.AsSettable(true);
        }

        private void SetTypeAndMakeIndirectIfNeeded()
        {
            // Restores the Filespec type if it was changed or missing, since the EmbeddedFile
            // setter relies on it being set.
            if (this.Type != PdfObjectType.Filespec)
                this.Type = PdfObjectType.Filespec;
            // This file can be used by multiple embedded files, so we must make it indirect if its EF is added.
            // Also can be directly modified by developer any time.
            if (!this.dictionary.IsValueOfIndirect)
            {
                // Direct EF dictionary (after embedding)
                var container = (global::RalsaLin.Pdf.Objects.PdfBasicCollection)this.dictionary.Parent;
                // When the dictionary sits in a parent collection, that collection turns the entry
                // into an indirect reference; otherwise a standalone indirect object is created
                // around it.
                if (container != null)
                    container.MakeIndirect(this.dictionary);
                else // File specification can also used be in generic catalog dictionary (OpenAction)
                    global::RalsaLin.Pdf.Objects.PdfIndirectObject.Create(this.dictionary);
            }
        }

        #endregion

        /// <summary>
        /// Presents the RF array as key/file pairs stored flat: even slots hold the key string and
        /// odd slots hold the indirect object of the embedded file stream. Example: an array of six
        /// values is three items, with item 1 at slots 2 and 3.
        /// </summary>
        private sealed class RelatedFilesCollection : PdfCollection<System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile>>
        {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private readonly PdfFileSpecification fileSpecification;

            /// <summary>
            /// Passes null to the base because items come from the RF array on demand, not from a
            /// fixed source collection.
            /// </summary>
            internal RelatedFilesCollection(PdfFileSpecification fileSpecification) : base(null)
            {
                this.fileSpecification = fileSpecification;
            }

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private global::RalsaLin.Pdf.Objects.PdfArray Array
            {
                get
                {
                    __LPO.PdfDictionaryEntryInfo nameEntryInfo;
                    // Reads the array from the first name entry of RF; the cast assumes that entry
                    // is an array. Null when RF or its name entries are absent.
                    return (global::RalsaLin.Pdf.Objects.PdfArray)PdfFileSpecification.GetNameEntry(
                      (global::RalsaLin.Pdf.Objects.PdfDictionary)this.fileSpecification.dictionary[PdfFileSpecification.RFEntryInfo],
                      out nameEntryInfo);
                }
            }

            private global::RalsaLin.Pdf.Objects.PdfArray GetOrCreateArray()
            {
                var array = this.Array;
                // Only InsertItem calls this; a new array of capacity 2 is stored under RF's F
                // entry through SetNameEntry.
                if (array == null)
                    this.fileSpecification.SetNameEntry(PdfFileSpecification.RFEntryInfo, array = global::RalsaLin.Pdf.Objects.PdfArray.Create(2));
                return array;
            }

            internal override global::RalsaLin.Pdf.Objects.PdfBasicCollection Source => this.Array;
            internal override global::RalsaLin.Pdf.Objects.PdfArray Items => this.Array;

            /// <summary>
            /// Provider lookup is not supported, since items are paired and handled by the
            /// overrides below rather than per slot.
            /// </summary>
            internal override IPdfDictionaryProvider DictionaryProvider => throw new System.NotSupportedException();
            internal override IPdfArrayProvider ArrayProvider => throw new System.NotSupportedException();

            /// <summary>
            /// Version 0 stands for an absent array, so a change from absent to present is seen as
            /// a new version once the array's own version differs.
            /// </summary>
            private protected override int ItemsVersion => this.Array?.Version ?? 0;
            private protected override int ItemCount => CountCore;

            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private int CountCore
            {
                get
                {
                    var array = this.Array;
                    if (array == null)
                        return 0;
                    // Integer division of the flat array length; an odd trailing value is not
                    // counted.
                    return array.Count / 2;
                }
            }

            /// <summary>
            /// Single-value conversion is not possible because one item spans two array slots;
            /// GetItem and SetItem do the paired work instead.
            /// </summary>
            private protected override System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile> ConvertItem(global::RalsaLin.Pdf.Objects.PdfBasicObject value)
            { throw new System.NotSupportedException(); }
            private protected override global::RalsaLin.Pdf.Objects.PdfBasicObject ConvertBackItem(System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile> item)
            { throw new System.NotSupportedException(); }

            private protected override System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile> GetItem(int index)
            {
                // The message reports the range 0 to count-1; with an empty collection every index
                // is out of range.
                int count = this.CountCore; // [0;Count-1], accept empty collection - out of range
                if (index < 0 || index >= count)
                    throw new System.ArgumentOutOfRangeException(nameof(index), index, __LP.ArgumentOutOfRange(0, count - 1));
                var array = this.Array;
                index *= 2;
                return new System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile>(
                  (__LPO.PdfString)array[index].Direct,
                  ((global::RalsaLin.Pdf.Objects.PdfStream)((global::RalsaLin.Pdf.Objects.PdfIndirectObject)array[index + 1]).Value).
                  Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFile>());
            }
            private protected override void SetItem(int index, System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile> item)
            {
                if (item.Key == null || item.Value == null)
                    throw new System.ArgumentNullException(nameof(item));
                int count = this.CountCore; // [0;Count-1], accept empty collection - out of range
                if (index < 0 || index >= count)
                    throw new System.ArgumentOutOfRangeException(nameof(index), index, __LP.ArgumentOutOfRange(0, count - 1));
                var array = this.Array;
                index *= 2;
                array[index] = item.Key;
                // The indirect parent of the stream is stored so the slot refers to the embedded
                // file by reference, matching what GetItem expects.
                array[index + 1] = item.Value.Dictionary.Stream.IndirectParent;
            }
            private protected override void InsertItem(int index, System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile> item)
            {
                if (item.Key == null || item.Value == null)
                    throw new System.ArgumentNullException(nameof(item));
                int count = this.CountCore;
                // Inserting at count is allowed, which is how Add appends; the message reports 0
                // to CountCore.
                if (index < 0 || index > count)
                    throw new System.ArgumentOutOfRangeException(nameof(index), index, __LP.ArgumentOutOfRange(0, this.CountCore));
                // Related files are kept only alongside an embedded file; the check applies only
                // when RF is empty, since existing items imply the file was already set.
                if (count == 0 && this.fileSpecification.EmbeddedFile == null)
                    throw new System.InvalidOperationException("PdfFileSpecification.EmbeddedFile property is null.");
                var array = this.GetOrCreateArray();
                index *= 2;
                array.Insert(index, item.Key);
                // Key and file go into adjacent slots at 2*index, keeping the even/odd layout
                // intact.
                array.Insert(index + 1, item.Value.Dictionary.Stream.IndirectParent);
            }

            private protected override void RemoveItem(int index)
            {
                int count = this.CountCore; // [0;Count-1], reject empty collection - out of range
                if (index < 0 || index >= count)
                    throw new System.ArgumentOutOfRangeException(nameof(index), index, __LP.ArgumentOutOfRange(0, count - 1));
                var array = this.Array;
                index *= 2;
                // The odd slot is removed first so the even slot's index is still valid for the
                // second removal.
                array.RemoveAt(index + 1);
                array.RemoveAt(index);
                // An emptied array does not leave an empty RF behind; the whole RF entry is
                // removed.
                if (array.Count == 0)
                    this.fileSpecification.dictionary.Remove(PdfFileSpecification.RFEntryInfo.Key);
            }
            private protected override void ClearItems()
            {
                // Clearing drops the whole RF dictionary, including any non-name entries it held.
                this.fileSpecification.dictionary.Remove(PdfFileSpecification.RFEntryInfo.Key);
            }

            private protected override int IndexOfItem(System.Collections.Generic.KeyValuePair<__LPO.PdfString, PdfEmbeddedFile> item)
            {
                base.IndexOfItem(item);
                // Each candidate is rebuilt through GetItem; keys match by Equals and files only
                // by reference to the same PdfEmbeddedFile wrapper, which
                // GetOrCreateAttachedObject keeps per stream dictionary.
                for (int i = 0, count = this.CountCore; i < count; i++)
                {
                    var candidate = this.GetItem(i);
                    if (candidate.Key.Equals((object)item.Key) &&
                        object.ReferenceEquals(item.Value, candidate.Value))
                        return i;
                }
                return -1;
            }
        }
    }
}
