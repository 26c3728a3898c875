/*
 * Wraps a PDF file specification dictionary and exposes its file name, URL flag, embedded file,
 * related files, description, thumbnail, associated-file relationship and encrypted payload as
 * properties. Name lookups go through GetNameEntry, which checks UF, F, DOS, Mac and Unix in that
 * order. Writes to the EF and RF subdictionaries go through SetNameEntry, which stores the value
 * under F. The factory methods build an indirect dictionary, set its Type through Initialize, then
 * set Name. The static constructor registers a factory so existing dictionaries can get this
 * wrapper attached. RelatedFilesCollection keeps key and stream pairs flat in the RF array.
 */
namespace RalsaLin.Office.Pdf
{
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Diagnostics;
    using System.IO;
	using Content;
	using Objects;
	using Portfolios;
	using Security;
	using Text;

	internal sealed class PdfFileSpecification : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo FSEntryInfo = new PdfDictionaryEntryInfo("FS", PdfValueTypes.Name, 110, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		/// <summary>
		/// F takes a string, array or stream. The Name setter writes an ASCII literal string here.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo("F", PdfValueTypes.String | PdfValueTypes.Array | PdfValueTypes.Stream, 110, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		/// <summary>
		/// UF is the only name entry that the Name getter decodes without forcing byte encoding.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo UFEntryInfo = new PdfDictionaryEntryInfo("UF", PdfValueTypes.String | PdfValueTypes.Array | PdfValueTypes.Stream, 110, PdfVersion.PDF_1_7, PdfValueOptions.Optional);
		/// <summary>
		/// DOS, Mac and Unix are only read as fallbacks after UF and F, and the Name setter deletes
		/// them.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo DOSEntryInfo = new PdfDictionaryEntryInfo("DOS", PdfValueTypes.String | PdfValueTypes.Array | PdfValueTypes.Stream, 110, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo MacEntryInfo = new PdfDictionaryEntryInfo("Mac", PdfValueTypes.String | PdfValueTypes.Array | PdfValueTypes.Stream, 110, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo UnixEntryInfo = new PdfDictionaryEntryInfo("Unix", PdfValueTypes.String | PdfValueTypes.Array | PdfValueTypes.Stream, 110, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo IDEntryInfo = new PdfDictionaryEntryInfo("ID", PdfValueTypes.Array, 111, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo VEntryInfo = new PdfDictionaryEntryInfo("V", PdfValueTypes.Boolean, 111, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
		/// <summary>
		/// EF holds the embedded stream and RF holds the related-files array. Each sits in a
		/// subdictionary under one of the name keys, normally F.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo EFEntryInfo = new PdfDictionaryEntryInfo("EF", PdfValueTypes.Dictionary, 111, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo RFEntryInfo = new PdfDictionaryEntryInfo("RF", PdfValueTypes.Dictionary, 111, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo DescEntryInfo = new PdfDictionaryEntryInfo("Desc", PdfValueTypes.String, 111, PdfVersion.PDF_1_6, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ThumbEntryInfo = new PdfDictionaryEntryInfo("Thumb", PdfValueTypes.Stream, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo AFRelationshipEntryInfo = new PdfDictionaryEntryInfo("AFRelationship", PdfValueTypes.Name, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo EPEntryInfo = new PdfDictionaryEntryInfo("EP", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
		/// <summary>
		/// Interned name stored as the FS value when IsUrl is true.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfName URLName = PdfName.Intern("URL");
		/// <summary>
		/// Built by a method and declared after the entry fields it reads. Static initializers run
		/// in textual order, so moving this above them would fill the array with nulls.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo[] nameEntryInfos = CreateNameEntryInfos();
		/// <summary>
		/// The backing dictionary. The constructor makes it point back to this wrapper, so
		/// GetOrCreateAttachedObject on it yields this instance.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly PdfDictionary dictionary;
		/// <summary>
		/// Created lazily by RelatedFiles. It holds only a back reference, so nothing from the RF
		/// array is cached.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
        RelatedFilesCollection relatedFiles;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfPortfolioFieldValueDictionary portfolioFieldValues;

		internal override PdfBasicCollection Source
		{
			get
            {
                return dictionary;
            }
		}
		internal override PdfDictionary Dictionary
		{
			get
            {
                return dictionary;
            }
		}

        /// <summary>
        /// Initialize sets Type first, then the Name setter writes UF and F. A null or empty name
        /// throws ArgumentNullException from that setter.
        /// </summary>
        internal static PdfFileSpecification Create(string name)
        {
            var fs = new PdfFileSpecification(PdfDictionary.CreateIndirect());
            fs.Initialize();
            fs.Name = name;
            return fs;
        }
        /// <summary>
        /// Sets Name to the whole URL string and then FS to /URL.
        /// </summary>
        internal static PdfFileSpecification CreateUrl(string url)
        {
            var fs = PdfFileSpecification.Create(url);
            fs.IsUrl = true;
            return fs;
        }
        /// <summary>
        /// Creates the embedded file from the path and uses the URI it returns to decide naming.
        /// For a file URI, only the file name is used: "C:\docs\a.txt" becomes "a.txt". Any other
        /// URI keeps the full string and is marked as a URL. When embeddedFiles is null, key comes
        /// back null.
        /// </summary>
        internal static PdfFileSpecification CreateEmbedded(string filePath, PdfEmbeddedFileSpecificationTree embeddedFiles, bool createUniqueEmbeddedFilesKey, int portfolioFolderId, out PdfString key)
        {
            if (string.IsNullOrEmpty(filePath))
            {
                throw new System.ArgumentNullException(nameof(filePath), "Argument cannot be null or empty.");
            }
            PdfEmbeddedFile ef = PdfEmbeddedFile.Create(filePath, out var uri);
            string name;
            bool asLink;
            if (uri.IsFile)
            {
                name = Path.GetFileName(filePath);
                asLink = false;
            }
            else
            {
                name = filePath;
                asLink = true;
            }
            if (embeddedFiles != null)
            {
                if (createUniqueEmbeddedFilesKey)
                {
                    // CreateUniqueKey may hand back a different name, which replaces the local
                    // name so the spec's Name matches the key it produced.
                    name = embeddedFiles.CreateUniqueKey(name, asLink, portfolioFolderId, out key);
                }
                else
                {
                    key = PdfEmbeddedFileSpecificationTree.CreateKey(name, portfolioFolderId);
                }
            }
            else
            {
                key = null;
            }
            // Name is set before EmbeddedFile, so the Name setter finds no EF entry to rewrite.
            var fs = PdfFileSpecification.Create(name);
            if (asLink)
            {
                fs.IsUrl = true;
            }
            fs.EmbeddedFile = ef;
            return fs;
        }
        /// <summary>
        /// Uses fileInfo.Name as given, computes no key and never marks the spec as a URL.
        /// </summary>
        internal static PdfFileSpecification CreateEmbedded(FileInfo fileInfo)
        {
            PdfEmbeddedFile ef = PdfEmbeddedFile.Create(fileInfo);
            var fs = PdfFileSpecification.Create(fileInfo.Name);
            fs.EmbeddedFile = ef;
            return fs;
        }

		/// <summary>
		/// Lets the collection layer wrap an existing dictionary in a PdfFileSpecification on
		/// demand.
		/// </summary>
		static PdfFileSpecification()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfFileSpecification>(dictionary => new PdfFileSpecification(dictionary)));
		}

		private PdfFileSpecification(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		/// <summary>
		/// Called only for new dictionaries. Wrapped existing ones keep whatever Type they already
		/// have.
		/// </summary>
		internal override void Initialize()
		{
			Type = PdfObjectType.Filespec;
		}

		/// <summary>
		/// Null when the dictionary's root has no attached object.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDocument? Document
		{
			get
			{
                return (PdfDocument?)dictionary.Root?.AttachedObject;
			}
		}
		internal override PdfObjectType Type
		{
			get
			{
                return this.GetTypeValue(false, PdfObjectType.Filespec);
			}
			set
			{
                this.SetTypeValue(value, false, PdfObjectType.Filespec);
			}
		}

        /// <summary>
        /// Gets or sets a value indicating whether the file specification refers to a URL.
        /// </summary>
        public bool IsUrl
        {
            // True only when FS equals /URL. A missing FS or any other name gives false.
            get
            {
                return PdfFileSpecification.URLName.Equals(dictionary[PdfFileSpecification.FSEntryInfo]);
            }
            set
            {
                // False assigns null to FS instead of writing another name.
                dictionary[PdfFileSpecification.FSEntryInfo] = value ? PdfFileSpecification.URLName : null;
            }
        }

        /// <summary>
        /// Gets or sets the path to the file reference.
        /// </summary>
        public string? Name
        {
            // Takes the first entry found in priority order. For example, with only F present, F
            // is returned decoded as bytes; with UF present, UF wins and uses the default
            // decoding.
            get
            {
                var name = (PdfString)GetNameEntry(dictionary, out var nameEntryInfo);
                if (name != null)
                {
                    return nameEntryInfo != PdfFileSpecification.UFEntryInfo ? name.ToString(PdfEncoding.Byte) : name.ToString();
                }
                return null;
            }
            // Writes the same text to UF and to an ASCII literal F, and drops the platform names
            // so readers see only these two. It then normalises EF and RF: if their object sits
            // under a key other than F, or the subdictionary has other keys, it is moved under F
            // alone.
            set
            {
                if (string.IsNullOrEmpty(value))
                {
                    throw new ArgumentNullException(nameof(value), "Argument cannot be null or empty.");
                }
                dictionary[PdfFileSpecification.UFEntryInfo] = PdfString.Create(value);
                dictionary[PdfFileSpecification.FEntryInfo] = PdfString.Create(value, PdfEncoding.ASCII, PdfStringForm.Literal);
                dictionary.Remove(PdfFileSpecification.DOSEntryInfo.Key);
                dictionary.Remove(PdfFileSpecification.MacEntryInfo.Key);
                dictionary.Remove(PdfFileSpecification.UnixEntryInfo.Key);
                var ef = (PdfDictionary)dictionary[PdfFileSpecification.EFEntryInfo];
                PdfBasicObject f = GetNameEntry(ef, out var nameEntryInfo);
                if (f != null)
                {
                    // Example: an EF holding only /UF, or /F plus /UF, is rewritten. An EF holding
                    // only /F is left unchanged.
                    if (nameEntryInfo != PdfFileSpecification.FEntryInfo ||
                        ef.Count != 1)
                    {
                        SetNameEntry(PdfFileSpecification.EFEntryInfo, (PdfBasicContainer)f);
                    }
                }
                var rf = (PdfDictionary)dictionary[PdfFileSpecification.RFEntryInfo];
                f = GetNameEntry(rf, out nameEntryInfo);
                if (f != null)
                {
                    if (nameEntryInfo != PdfFileSpecification.FEntryInfo ||
                        rf.Count != 1)
                    {
                        SetNameEntry(PdfFileSpecification.RFEntryInfo, (PdfBasicContainer)f);
                    }
                }
            }
        }

		/// <summary>
		/// Gets a value indicating whether the file reference is considered to be volatile. 
		/// If TRUE, whenever the document manager opens or saves a PDF document, the data	of 
		/// the file reference is refreshed if it is open.
		/// </summary>
		public bool IsVolatile
		{
			// Only the shared PdfBoolean.True counts as true. Setting false removes V rather than
			// storing false.
			get
			{
                return dictionary[PdfFileSpecification.VEntryInfo] == PdfBoolean.True;
			}
			set
			{
                dictionary[PdfFileSpecification.VEntryInfo] = value ? PdfBoolean.True : null;
			}
		}

        public PdfEmbeddedFile? EmbeddedFile
        {
            // Reads the first name entry of EF, with UF before F, as a stream and returns its
            // attached PdfEmbeddedFile. Null when EF or its name entry is missing.
            get
            {
                return ((PdfStream?)GetNameEntry((PdfDictionary?)dictionary[PdfFileSpecification.EFEntryInfo], out var nameEntryInfo))?.Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFile>();
            }
            // A non-null value is stored under EF/F. The RF subdictionary is then normalised the
            // same way the Name setter does it, and the spec is given its Type and made indirect.
            // Null removes both EF and RF, since related files are inserted only alongside an
            // embedded file.
            private set
            {
                if (value != null)
                {
                    SetNameEntry(PdfFileSpecification.EFEntryInfo, value.Dictionary.Stream);
                    var rf = (PdfDictionary)dictionary[PdfFileSpecification.RFEntryInfo];
                    PdfBasicObject f = GetNameEntry(rf, out var nameEntryInfo);
                    if (f != null)
                    {
                        if (nameEntryInfo != PdfFileSpecification.FEntryInfo ||
                            rf.Count != 1)
                        {
                            SetNameEntry(PdfFileSpecification.RFEntryInfo, (PdfBasicContainer)f);
                        }
                    }
                    // Runs after EF is written, so the spec is indirect from this point on.
                    SetTypeAndMakeIndirectIfNeeded();
                }
                else
                {
                    dictionary.Remove(PdfFileSpecification.EFEntryInfo.Key);
                    dictionary.Remove(PdfFileSpecification.RFEntryInfo.Key);
                }
            }
        }
        /// <summary>
        /// Replaces any current embedded file with a new empty one and returns it for filling.
        /// </summary>
        public PdfEmbeddedFile SetEmbeddedFile()
        {
            var ef = PdfEmbeddedFile.Create();
            EmbeddedFile = ef;
            return ef;
        }
        /// <summary>
        /// Unlike CreateEmbedded, this leaves Name and the URL flag unchanged.
        /// </summary>
        public PdfEmbeddedFile SetEmbeddedFile(string filePath)
        {
            PdfEmbeddedFile ef = PdfEmbeddedFile.Create(filePath, out var uri);
            EmbeddedFile = ef;
            return ef;
        }

        /// <summary>
        /// A live view over the RF array. Each access to its items reads the dictionary again.
        /// </summary>
        public PdfCollection<KeyValuePair<PdfString, PdfEmbeddedFile>> RelatedFiles
        {
            get
            {
                return relatedFiles ??= new RelatedFilesCollection(this);
            }
        }
        /// <summary>
        /// Appends a new empty embedded file under the given key. If there is no EmbeddedFile and
        /// no related files yet, InsertItem throws InvalidOperationException.
        /// </summary>
        public PdfEmbeddedFile AddRelatedFile(PdfString key)
        {
            if (key == null)
            {
                throw new ArgumentNullException(nameof(key));
            }
            var ef = PdfEmbeddedFile.Create();
            RelatedFiles.Add(new(key, ef));
            return ef;
        }

        /// <summary>
        /// Setting null goes through CreateOrNull, so Desc is cleared instead of being stored as an
        /// empty string.
        /// </summary>
        public string? Description
        {
            get
            {
                return dictionary[DescEntryInfo]?.ToString();
            }
            set
            {
                dictionary[DescEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        /// <summary>
        /// Created lazily and works directly on this spec's dictionary.
        /// </summary>
        public PdfPortfolioFieldValueDictionary PortfolioFieldValues
        {
            get
            {
                return portfolioFieldValues ??= new(dictionary);
            }
        }
        /// <summary>
        /// Returns null at each missing link: no document, no portfolio, or the spec not found in
        /// the embedded files tree. The folder id is taken from the tree key. A folder that is not
        /// found, or is the root folder, also gives null, so only subfolders are returned.
        /// </summary>
        public PdfPortfolioFolder? PortfolioFolder
        {
            get
            {
                PdfDocument? doc = Document;
                if (doc == null)
                {
                    return null;
                }
                PdfPortfolio? portfolio = doc.Portfolio;
                if (portfolio == null)
                {
                    return null;
                }
                if (!doc.EmbeddedFiles.TryGetKey(this, out var key))
                {
                    return null;
                }
                PdfPortfolioFolder? intermediateFolder = portfolio.RootFolder.GetFolderFromId(PdfEmbeddedFileSpecificationTree.GetPortfolioFolderIdFromKey(key));
                if (intermediateFolder == null || intermediateFolder.IsRootFolder)
                {
                    return null;
                }
                return intermediateFolder;
            }
        }

        /// <summary>
        /// Stores or reads the image's stream directly under Thumb. Null removes it.
        /// </summary>
        public PdfImage? Thumbnail
        {
            get
            {
                return ((PdfStream?)dictionary[PdfFileSpecification.ThumbEntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfImage>();
            }
            set
            {
                dictionary[PdfFileSpecification.ThumbEntryInfo] = value?.Dictionary.Stream;
            }
        }

        /// <summary>
        /// Gets or sets the meaning or purpose of the associated file.
        /// </summary>
        public PdfAssociatedFileRelationshipType AssociatedRelationshipType
        {
            get
            {
                return PdfEnum.GetEnum<PdfAssociatedFileRelationshipType>(dictionary.GetValue<PdfName>(PdfFileSpecification.AFRelationshipEntryInfo)) ?? PdfAssociatedFileRelationshipType.Unspecified;
            }
            set
            {
                dictionary[PdfFileSpecification.AFRelationshipEntryInfo] = value != PdfAssociatedFileRelationshipType.Unspecified ? PdfEnum.GetName(value) : null;
            }
        }
        /// <summary>
        /// Tells an absent entry apart from one that is explicitly present, which
        /// AssociatedRelationshipType cannot do.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasAssociatedRelationship
        {
            get
            {
                return dictionary.ContainsKey(PdfFileSpecification.AFRelationshipEntryInfo.Key);
            }
        }
        /// <summary>
        /// Unlike the property setter, this writes the name even for Unspecified.
        /// </summary>
        internal void SetAssociatedRelationshipType(PdfAssociatedFileRelationshipType value)
        {
            dictionary[PdfFileSpecification.AFRelationshipEntryInfo] = PdfEnum.GetName(value);
        }

        public PdfEncryptedPayload? EncryptedPayload
        {
            get
            {
                return ((PdfDictionary?)dictionary[PdfFileSpecification.EPEntryInfo])?.GetOrCreateAttachedObject<PdfEncryptedPayload>();
            }
            private set
            {
                dictionary[PdfFileSpecification.EPEntryInfo] = value?.Dictionary.AsSettable(true);
            }
        }
        /// <summary>
        /// Creates a payload for the given filter name, replaces any existing EP entry with it, and
        /// returns it.
        /// </summary>
        public PdfEncryptedPayload SetEncryptedPayload(string cryptographicFilterName)
        {
            PdfEncryptedPayload encryptedPayload = PdfEncryptedPayload.Create(cryptographicFilterName);
            EncryptedPayload = encryptedPayload;
            return encryptedPayload;
        }

		/// <summary>
		/// Falls back to the base text when no name entry exists.
		/// </summary>
		public override string ToString()
		{
			return Name ?? base.ToString();
		}

        /// <summary>
        /// A file specification may be a plain string or a dictionary. Non-dictionaries are
        /// returned as their ToString text, and dictionaries are wrapped so Name is read.
        /// </summary>
        internal static string? GetFileSpecificationString(PdfBasicObject? value)
        {
            if (value == null)
            {
                return null;
            }
            if (value.ObjectType != PdfBasicObjectType.Dictionary)
            {
                return value.ToString();
            }
            return ((PdfDictionary)value).GetOrCreateAttachedObject<PdfFileSpecification>().Name;
        }

		/// <summary>
		/// Returns the first non-null value in nameEntryInfos order and reports which key held it.
		/// A null dictionary, or no match, gives null for both.
		/// </summary>
		private static PdfBasicObject? GetNameEntry(PdfDictionary? dict, out PdfDictionaryEntryInfo? nameEntryInfo)
		{
			if (dict == null)
			{
				nameEntryInfo = null;
				return null;
			}
			for (var i = 0; i < nameEntryInfos.Length; i++)
			{
				nameEntryInfo = nameEntryInfos[i];
                PdfBasicObject value = dict[nameEntryInfo];
				if (value != null)
				{
					return value;
				}
			}
			nameEntryInfo = null;
			return null;
		}
		private void SetNameEntry(PdfDictionaryEntryInfo entryInfo, PdfBasicContainer? value)
		{
			if (value == null)
			{
				dictionary.Remove(entryInfo.Key);
			}
			// An existing direct subdictionary is reused after all five name keys are stripped, so
			// its other keys survive. A missing subdictionary, or one that is the value of an
			// indirect object, is replaced by a new one-entry dictionary, leaving that indirect
			// object untouched.
			var dict = (PdfDictionary)dictionary[entryInfo];
            if (dict == null || dict.IsValueOfIndirect)
            {
                dictionary[entryInfo] = dict = PdfDictionary.Create(1);
            }
            else
            {
                for (var i = 0; i < nameEntryInfos.Length; i++)
                {
                    dict.Remove(nameEntryInfos[i].Key);
                }
            }
			dict[PdfFileSpecification.FEntryInfo] = value.AsSettable(true);
		}
		/// <summary>
		/// Forces Type to Filespec. If the dictionary is not yet an indirect object's value, it
		/// asks its parent collection to make it indirect, or wraps it directly when it has no
		/// parent.
		/// </summary>
		private void SetTypeAndMakeIndirectIfNeeded()
		{
            if (Type != PdfObjectType.Filespec)
            {
                Type = PdfObjectType.Filespec;
            }
            if (!dictionary.IsValueOfIndirect)
			{
				var parent = (PdfBasicCollection?)dictionary.Parent;
				if (parent != null)
				{
					parent.MakeIndirect(dictionary);
				}
				else
				{
					PdfIndirectObject.Create(dictionary);
				}
			}
		}
		/// <summary>
		/// The order sets the lookup priority for GetNameEntry: Unicode name first, then F, then
		/// the platform names.
		/// </summary>
		private static PdfDictionaryEntryInfo[] CreateNameEntryInfos()
		{
			return new[]
			{
				PdfFileSpecification.UFEntryInfo,
				PdfFileSpecification.FEntryInfo,
				PdfFileSpecification.DOSEntryInfo,
				PdfFileSpecification.MacEntryInfo,
				PdfFileSpecification.UnixEntryInfo
			};
		}

        /// <summary>
        /// Stores pairs flat in the RF array as key0, ref0, key1, ref1 and so on. The count is half
        /// the array length, so six elements give three pairs.
        /// </summary>
        private sealed class RelatedFilesCollection : PdfCollection<KeyValuePair<PdfString, PdfEmbeddedFile>>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfFileSpecification fileSpecification;

            internal RelatedFilesCollection(PdfFileSpecification fileSpecification) : base(null)
            {
                this.fileSpecification = fileSpecification;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private PdfArray? Array
            {
                get
                {
                    return (PdfArray?)PdfFileSpecification.GetNameEntry((PdfDictionary?)fileSpecification.dictionary[RFEntryInfo], out var nameEntryInfo);
                }
            }
            /// <summary>
            /// On first use, creates a two-slot array and stores it under RF/F through
            /// SetNameEntry.
            /// </summary>
            private PdfArray GetOrCreateArray()
            {
                PdfArray? array = Array;
                if (array == null)
                {
                    fileSpecification.SetNameEntry(PdfFileSpecification.RFEntryInfo, array = PdfArray.Create(2));
                }
                return array;
            }

            internal override PdfBasicCollection? Source
            {
                get
                {
                    return Array;
                }
            }

            internal override PdfArray? Items
            {
                get
                {
                    return Array;
                }
            }

            /// <summary>
            /// Only the indexed overrides below are supported. The provider and item-conversion
            /// hooks throw.
            /// </summary>
            internal override IPdfDictionaryProvider? DictionaryProvider
            {
                get
                {
                    throw new NotSupportedException();
                }
            }
            internal override IPdfArrayProvider? ArrayProvider
            {
                get
                {
                    throw new NotSupportedException();
                }
            }

            /// <summary>
            /// Falls back to 0 when RF is absent, so an empty collection reports a stable version.
            /// </summary>
            private protected override int ItemsVersion
            {
                get
                {
                    return Array?.Version ?? 0;
                }
            }

            private protected override int ItemCount
            {
                get
                {
                    return CountCore;
                }
            }
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private int CountCore
            {
                get
                {
                    return Array is { } array ? array.Count / 2 : 0;
                }
            }

            /// <summary>
            /// Each item spans two array slots, so single-element conversion cannot apply. GetItem,
            /// SetItem, InsertItem and RemoveItem handle the pairs instead.
            /// </summary>
            private protected override KeyValuePair<PdfString, PdfEmbeddedFile> ConvertItem(PdfBasicObject? value)
            {
                throw new NotSupportedException();
            }
            private protected override PdfBasicObject? ConvertBackItem(KeyValuePair<PdfString, PdfEmbeddedFile> item)
            {
                throw new NotSupportedException();
            }

            /// <summary>
            /// Pair index 1 maps to slots 2 and 3. The key is resolved through Direct. The value
            /// slot must be an indirect object whose value is a stream.
            /// </summary>
            private protected override KeyValuePair<PdfString, PdfEmbeddedFile> GetItem(int index)
            {
                if (index < 0 || index >= CountCore)
                {
                    throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange((object?)0, (object?)(CountCore - 1)));
                }
                PdfArray? array = Array;
                index *= 2;
                return new((PdfString)array![index].Direct!, ((PdfStream)((PdfIndirectObject)array[index + 1]!).Value!).Dictionary.GetOrCreateAttachedObject<PdfEmbeddedFile>());
            }
            /// <summary>
            /// Overwrites both slots of the pair. The stream's IndirectParent is stored, so the
            /// stream must already belong to an indirect object.
            /// </summary>
            private protected override void SetItem(int index, KeyValuePair<PdfString, PdfEmbeddedFile> item)
            {
                if (item.Key == null || item.Value == null)
                {
                    throw new ArgumentNullException(nameof(item));
                }
                if (index < 0 || index >= CountCore)
                {
                    throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange((object?)0, (object?)(CountCore - 1)));
                }
                PdfArray? array = Array;
                index *= 2;
                array![index] = item.Key;
                array[index + 1] = item.Value.Dictionary.Stream.IndirectParent;
            }
            /// <summary>
            /// Index may equal the count, which appends. The first insertion needs an EmbeddedFile
            /// on the spec. An index of 1 inserts the key at slot 2 and the reference at slot 3.
            /// </summary>
            private protected override void InsertItem(int index, KeyValuePair<PdfString, PdfEmbeddedFile> item)
            {
                if (item.Key == null || item.Value == null)
                {
                    throw new ArgumentNullException(nameof(item));
                }
                var count = CountCore;
                if (index < 0 || index > count)
                {
                    throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange((object?)0, (object?)CountCore));
                }
                if (count == 0 && fileSpecification.EmbeddedFile == null)
                {
                    throw new InvalidOperationException("PdfFileSpecification.EmbeddedFile property is null.");
                }
                PdfArray array = GetOrCreateArray();
                index *= 2;
                array.Insert(index, item.Key);
                array.Insert(index + 1, item.Value.Dictionary.Stream.IndirectParent);
            }
            /// <summary>
            /// The value slot is removed first so the key's position stays valid for the second
            /// removal. An array left empty removes RF entirely.
            /// </summary>
            private protected override void RemoveItem(int index)
            {
                if (index < 0 || index >= CountCore)
                {
                    throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange((object?)0, (object?)(CountCore - 1)));
                }
                PdfArray? array = Array;
                index *= 2;
                array!.RemoveAt(index + 1);
                array.RemoveAt(index);
                if (array.Count == 0)
                {
                    fileSpecification.dictionary.Remove(PdfFileSpecification.RFEntryInfo.Key);
                }
            }
            /// <summary>
            /// Clearing removes the whole RF entry rather than emptying the array.
            /// </summary>
            private protected override void ClearItems()
            {
                fileSpecification.dictionary.Remove(PdfFileSpecification.RFEntryInfo.Key);
            }

            /// <summary>
            /// Keys match by Equals and values by reference. The result is -1 when no pair matches.
            /// </summary>
            private protected override int IndexOfItem(KeyValuePair<PdfString, PdfEmbeddedFile> item)
            {
                base.IndexOfItem(item);
                for (var i = 0; i < CountCore; i++)
                {
                    KeyValuePair<PdfString, PdfEmbeddedFile> kvp = GetItem(i);
                    if (kvp.Key.Equals(item.Key) && kvp.Value == item.Value)
                    {
                        return i;
                    }
                }
                return -1;
            }
        }
	}
}
