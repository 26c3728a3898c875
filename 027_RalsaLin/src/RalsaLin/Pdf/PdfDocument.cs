using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System;
using System.IO;
using System.Threading;
using System.Windows.Media;
using System.Windows.Xps.Packaging;
using RalsaLin.Drawing;
using RalsaLin.Pagination;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Content.Text.Formatting;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.IO;
using RalsaLin.Pdf.IO.FileBuilders;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Portfolios;
using RalsaLin.Pdf.Rendering;
using RalsaLin.Pdf.Security;
using Messages = RalsaLin.Pdf.Messages;
using DrawingContext = System.Windows.Media.DrawingContext;
using StyleSimulations = RalsaLin.Drawing.StyleSimulations;

namespace RalsaLin.Pdf
{
    /// <summary>
    /// Represents a PDF document.
    /// </summary>
    internal sealed class PdfDocument : PdfObject, IDisposable, IDocumentPaginatorSource, IDocumentPaginator, IDocumentPaginatorProperties
    {
        #region fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static int idCounter;

        /// <summary>
        /// Each instance receives a process-wide unique, increasing id; the counter is incremented
        /// atomically so documents created on different threads never share an id.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int id = Interlocked.Increment(ref idCounter);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDocumentInformation info;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDocumentNames names;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfViewerPreferences viewerPreferences;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfOutlineCollection outlines;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfInteractiveForm form;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfOptionalContentProperties optionalContent;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPermissions permissions;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDocumentSecurityStore securityStore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfAssociatedFileCollection associatedFiles;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfFormatDataCache formatCache;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicFontFaceCollection fontFaces;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPage editingPage;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfAppearance changingAppearance;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSaveOptions saveOptions;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCloneContext cloneContext;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFileObjectCollection fileObjects;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int embeddedFontFileIdCounter;

        /// <summary>
        /// The document id and a per-document counter, both incremented atomically, make font part
        /// names unique across documents and across threads, for example "/pdfDocument3/font2.ttf".
        /// </summary>
        internal string GetNextEmbeddedFontFilePartComponent()
            => "/pdfDocument" + id + "/font" + Interlocked.Increment(ref embeddedFontFileIdCounter) + ".ttf";

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal EventHandler Disposed;

        public bool CloseStream { get; set; } = true;

        #endregion

        #region construction

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfDocument"/> class.
        /// </summary>
        public PdfDocument()
            : this(PdfDictionary.Create())
        {
            // Only a new empty document gets a catalog and page tree here; loaded and cloned
            // documents use the private constructor, which leaves the dictionary as given.
            Initialize();
        }

        /// <summary>
        /// The dictionary here is the trailer, and the catalog hangs under its root entry. It is
        /// attached to this document and set as the parent of its indirect descendants before
        /// anything reads through it.
        /// </summary>
        private PdfDocument(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
            this.dictionary.VerifyOrSetTopmostIndirectDescendantsParent(this.dictionary);
            // The format cache is created after the dictionary is attached, since it is given this
            // document.
            formatCache = new PdfFormatDataCache(this);
        }

        #endregion

        #region properties

        private protected override bool IsRoot => true;

        internal override PdfBasicCollection Source => dictionary;

        internal override PdfDictionary Dictionary => dictionary;

        internal override PdfFileObjectCollection FileObjects => fileObjects;

        /// <summary>
        /// Gets or sets the options controlling how the document will be saved.
        /// </summary>
        /// <exception cref="ArgumentNullException">
        /// <paramref name="value"/> is null.
        /// </exception>
        public PdfSaveOptions SaveOptions
        {
            // The default options are cloned on first access so that changes made through this
            // document never alter the shared default.
            get => saveOptions ?? (saveOptions = PdfSaveOptions.Default.Clone());
            // Null is rejected, so the getter never has to recreate options after a caller clears
            // them.
            set => saveOptions = value ?? throw new ArgumentNullException(nameof(value));
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionary CatalogDictionary
        {
            get => (PdfDictionary)dictionary[PdfFileTrailer.RootEntryInfo];
            private set => dictionary[PdfFileTrailer.RootEntryInfo] = value;
        }

        public PdfDocumentIdentifier Id
        {
            // The trailer ID array is validated before use; an invalid or missing array yields
            // null.
            get => PdfFileTrailer.ValidateIDEntry(dictionary.GetValue<PdfArray>(PdfFileTrailer.IDEntryInfo), false, dictionary)?.GetOrCreateAttachedObject<PdfDocumentIdentifier>();
            internal set => dictionary[PdfFileTrailer.IDEntryInfo] = value?.Source;
        }

        /// <summary>
        /// Sets the document's ID entry (if the document doesn't already have one) from a specified value.
        /// </summary>
        /// <returns>
        /// A newly created <see cref="PdfDocumentIdentifier" /> object for <paramref name="value"/> set to the document.
        /// </returns>
        /// <exception cref="InvalidOperationException">
        /// The document already has an ID entry.
        /// </exception>
        /// <exception cref="ArgumentException">
        /// <paramref name="value"/> is an empty globally unique identifier (GUID).
        /// </exception>
        public PdfDocumentIdentifier SetId(Guid value)
        {
            // A document may receive an ID only once; an existing ID, whether loaded or set
            // earlier, is rejected.
            if (Id != null)
                throw new InvalidOperationException(Messages.PdfDocumentAlreadyHasId("Modification"));
            // An empty GUID is rejected as an ID value.
            if (value == Guid.Empty)
                throw new ArgumentException("Argument cannot be empty globally unique identifier (GUID).");
            return Id = PdfDocumentIdentifier.Create(value);
        }

        /// <summary>
        /// Gets the document information.
        /// </summary>
        /// <value>The document information.</value>
        public PdfDocumentInformation Info
        {
            get
            {
                if (info == null)
                    info = new PdfDocumentInformation(PdfDictionaryProvider.Create(this, PdfFileTrailer.InfoEntryInfo));
                return info;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfVersion? VersionCatalog => PdfEnum.GetEnum<PdfVersion>((PdfName)CatalogDictionary[VersionEntryInfo]);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfVersion? VersionFileHeader
        {
            get
            {
                PdfFileHeader fileHeader = fileObjects?.FileSection?.File.Header;
                // Header versions are encoded as major*10+minor before mapping to PdfVersion, so a
                // 1.7 header becomes 17; a missing file section or header yields null rather than
                // throwing.
                return fileHeader == null ? null : PdfEnum.GetEnum<PdfVersion>(PdfInteger.Create(fileHeader.MajorVersion * 10 + fileHeader.MinorVersion));
            }
        }

        /// <summary>
        /// Gets or sets the pdf version of the document.
        /// Getting returns the higher of the <see cref="RalsaLin.Pdf.Objects.IO.PdfFileHeader">header</see> and
        /// catalog versions, or null if neither of them contains a version.
        /// Setting the value of this property sets the catalog version.
        /// </summary>
        /// <value>The pdf version of the document.</value>
        public PdfVersion? Version
        {
            // The reported version is the higher of the header and catalog versions; either may be
            // null.
            get => PdfVersionHelper.ToHigher(VersionCatalog, VersionFileHeader);
            set => CatalogDictionary[VersionEntryInfo] = value.HasValue ? PdfEnum.GetName<PdfVersion>(value.Value) : null;
        }

        /// <summary>
        /// The version follows from catalog features: a Collection (portfolio) entry requires 1.7,
        /// optional content requires 1.5; Collection is checked first because it needs the higher
        /// version. Null means no feature forces a version.
        /// </summary>
        internal PdfVersion? GetResolvedVersion()
        {
            PdfDictionary dictionary = CatalogDictionary;
            if (dictionary.ContainsKey(CollectionEntryInfo.Key))
                return PdfVersion.PDF_1_7;
            if (dictionary.ContainsKey(OCPropertiesEntryInfo.Key))
                return PdfVersion.PDF_1_5;
            return null;
        }

        /// <summary>
        /// Gets the document pages.
        /// </summary>
        /// <value>The document pages.</value>
        public PdfPages Pages
        {
            get => CatalogDictionary.GetValue<PdfDictionary>(PagesEntryInfo).GetOrCreateAttachedObject<PdfPages>();
            [param: AllowNull]
            internal set => CatalogDictionary[PagesEntryInfo] = value?.Dictionary;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocumentNames Names
        {
            get
            {
                return names ?? (names = new PdfDocumentNames(new CatalogEntryDictionaryProvider(this, NamesEntryInfo)));
            }
        }

        /// <summary>
        /// Gets the tree of embedded files.
        /// </summary>
        /// <value>The embedded files.</value>
        public PdfEmbeddedFileSpecificationTree EmbeddedFiles
        {
            get { return Names.EmbeddedFiles; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo VersionEntryInfo = new PdfDictionaryEntryInfo("Version", PdfValueTypes.Name, PdfDocumentChangeState.Catalog, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ExtensionsEntryInfo = new PdfDictionaryEntryInfo("Extensions", PdfValueTypes.Dictionary, PdfDocumentChangeState.Catalog, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PagesEntryInfo = new PdfDictionaryEntryInfo("Pages", PdfValueTypes.Dictionary, PdfDocumentChangeState.Catalog, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NamesEntryInfo = new PdfDictionaryEntryInfo("Names", PdfValueTypes.Dictionary, PdfDocumentChangeState.Catalog, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DestsEntryInfo = new PdfDictionaryEntryInfo("Dests", PdfValueTypes.Dictionary, PdfDocumentChangeState.Catalog, PdfVersion.PDF_1_1, PdfValueOptions.Optional);

        internal PdfDestination GetDestination(PdfName key)
        {
            // Returns null when the catalog has no Dests dictionary or the key is not in it.
            PdfDictionary dests = (PdfDictionary)CatalogDictionary[DestsEntryInfo];
            if (dests == null)
                return null;
            PdfBasicObject value;
            return dests.TryGetValue(key, out value) ? PdfDestination.FromArrayOrDictionary(value.Direct) : null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ViewerPreferencesEntryInfo = new PdfDictionaryEntryInfo("ViewerPreferences", PdfValueTypes.Dictionary, PdfDocumentChangeState.Catalog, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Gets the viewer preferences.
        /// </summary>
        /// <value>The viewer preferences.</value>
        public PdfViewerPreferences ViewerPreferences
        {
            get
            {
                if (viewerPreferences == null)
                    viewerPreferences = new PdfViewerPreferences(new CatalogEntryDictionaryProvider(this, ViewerPreferencesEntryInfo));
                return viewerPreferences;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PageLayoutEntryInfo = new PdfDictionaryEntryInfo("PageLayout", PdfValueTypes.Name, PdfDocumentChangeState.Catalog, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Gets or sets the page layout.
        /// </summary>
        /// <value>The page layout.</value>
        public PdfPageLayout PageLayout
        {
            // A missing or unrecognized entry reads as the enum's default value.
            get => PdfEnum.GetEnum<PdfPageLayout>((PdfName)CatalogDictionary[PageLayoutEntryInfo]).GetValueOrDefault();
            // SinglePage is the default layout, so it is stored by removing the entry instead of
            // writing the name.
            set => CatalogDictionary[PageLayoutEntryInfo] = value == PdfPageLayout.SinglePage ? null : PdfEnum.GetName<PdfPageLayout>(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PageModeEntryInfo = new PdfDictionaryEntryInfo("PageMode", PdfValueTypes.Name, PdfDocumentChangeState.CatalogAndStartXRef, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Gets or sets displaying initial document parts when it gets opened.
        /// </summary>
        /// <value>One of the <see cref="PdfPageMode"/> members.</value>
        public PdfPageMode PageMode
        {
            get => PdfEnum.GetEnum<PdfPageMode>((PdfName)CatalogDictionary[PageModeEntryInfo]).GetValueOrDefault();
            // UseNone is the default page mode and is stored by removing the entry.
            set => CatalogDictionary[PageModeEntryInfo] = value == PdfPageMode.UseNone ? null : PdfEnum.GetName<PdfPageMode>(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OutlinesEntryInfo = new PdfDictionaryEntryInfo("Outlines", PdfValueTypes.Dictionary, PdfDocumentChangeState.CatalogAndStartXRef, PdfVersion.PDF_1_0, PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasOutlines => CatalogDictionary.ContainsKey(OutlinesEntryInfo.Key);

        /// <summary>
        /// Gets the outline tree.
        /// </summary>
        /// <value>The outline tree.</value>
        public PdfOutlineCollection Outlines
        {
            get
            {
                if (outlines == null)
                    outlines = new PdfOutlineCollection(new CatalogEntryDictionaryProvider(this, OutlinesEntryInfo));
                return outlines;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo AcroFormEntryInfo = new PdfDictionaryEntryInfo("AcroForm", PdfValueTypes.Dictionary, PdfDocumentChangeState.CatalogAndStartXRef, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

        /// <summary>
        /// Gets the interactive form (AcroForm).
        /// </summary>
        /// <value>The interactive form (AcroForm).</value>
        public PdfInteractiveForm Form
        {
            get
            {
                if (form == null)
                    form = new PdfInteractiveForm(this, new CatalogEntryDictionaryProvider(this, AcroFormEntryInfo));
                return form;
            }
        }

        /// <summary>
        /// Gets the XMP metadata containing information about document's PDF version, creation/modification time, etc.
        /// </summary>
        public override PdfXmlMetadataStream Metadata
        {
            get
            {
                // An existing attached metadata object is returned when the stream already has
                // one, so repeated reads share one instance; otherwise a new wrapper over the
                // catalog entry is created each time.
                IPdfAttachedObject metadata = ((PdfStream)CatalogDictionary[MetadataEntryInfo])?.Dictionary.AttachedObject;
                return metadata == null ? new PdfXmlMetadataStream(new CatalogEntryDictionaryProvider(this, MetadataEntryInfo)) : (PdfXmlMetadataStream)metadata;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OCPropertiesEntryInfo = new PdfDictionaryEntryInfo("OCProperties", PdfValueTypes.Dictionary, PdfDocumentChangeState.CatalogAndIDAndStartXRef, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        /// <summary>
        /// Optional content counts as present only when the OCProperties dictionary also contains
        /// an OCGs entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasOptionalContent => CatalogDictionary.GetValue<PdfDictionary>(OCPropertiesEntryInfo)?.ContainsKey(PdfOptionalContentProperties.OCGsEntryInfo.Key) ?? false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfOptionalContentProperties OptionalContent
        {
            get
            {
                if (optionalContent == null)
                    optionalContent = new PdfOptionalContentProperties(new CatalogEntryDictionaryProvider(this, OCPropertiesEntryInfo));
                return optionalContent;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CollectionEntryInfo = new PdfDictionaryEntryInfo("Collection", PdfValueTypes.Dictionary, PdfDocumentChangeState.CatalogAndIDAndStartXRef, PdfVersion.PDF_1_7, PdfValueOptions.Optional);

        /// <summary>
        /// Gets the portfolio.
        /// </summary>
        /// <value>The portfolio.</value>
        public PdfPortfolio Portfolio
        {
            get => ((PdfDictionary)CatalogDictionary[CollectionEntryInfo])?.GetOrCreateAttachedObject<PdfPortfolio>();
            private set => CatalogDictionary[CollectionEntryInfo] = value?.Dictionary.AsSettable();
        }

        /// <summary>
        /// Sets a new portfolio (a set of associated documents) as the document's collection, clearing the document's embedded files.
        /// </summary>
        /// <returns>A newly created <see cref="PdfPortfolio"/> object that was added to the document.</returns>
        public PdfPortfolio SetPortfolio()
        {
            // Embedded files are cleared before the portfolio is set, so no previously embedded
            // file stays in the new collection.
            EmbeddedFiles.Clear();
            var result = PdfPortfolio.Create();
            // Fields are initialized before the portfolio is stored in the catalog.
            result.Fields.Initialize();
            Portfolio = result;
            return result;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPermissions Permissions => permissions ??= new PdfPermissions(this);

        /// <summary>
        /// Gets or sets the author's documented changes that can't be done later.
        /// </summary>
        public PdfSignature AuthorSignature
        {
            get => Permissions.DocMPD;
            set
            {
                // Only null may be set from outside, which removes the author signature; a
                // non-null value can only come through SetAuthorSignature during signing.
                if (value != null)
                    throw new InvalidOperationException("The document's author signature can be set to null only (so consumer applications won't prevent the author's disallowed changes but will instead mark the author's signature as invalid if any of the disallowed changes were done after the author signed the document). To set a non-null value, use the Sign method with a PdfSigner whose AuthorPermission is not null.");
                Permissions.DocMPD = value;
            }
        }

        internal void SetAuthorSignature(PdfSignature value) => Permissions.DocMPD = value;

        /// <summary>
        /// Gets the document security store (certificates, OCSP responses, etc.) used to verify digital signatures.
        /// </summary>
        public PdfDocumentSecurityStore SecurityStore => securityStore ??= new PdfDocumentSecurityStore(new CatalogEntryDictionaryProvider(this, DSSEntryInfo));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DSSEntryInfo = new PdfDictionaryEntryInfo("DSS", PdfValueTypes.Dictionary, default(PdfDocumentChangeState), PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        public PdfAssociatedFileCollection AssociatedFiles => associatedFiles ??= new PdfAssociatedFileCollection(new CatalogEntryArrayProvider(this, PdfAssociatedFileCollection.AFEntryInfo));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LangEntryInfo = new PdfDictionaryEntryInfo("Lang", PdfValueTypes.String, PdfDocumentChangeState.CatalogAndStartXRef, PdfVersion.PDF_1_4, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Lang
        {
            get => ((PdfString)CatalogDictionary[LangEntryInfo])?.ToString();
            set => CatalogDictionary[LangEntryInfo] = PdfString.CreateOrNull(value);
        }

        /// <summary>
        /// Returns true when the extension entry was added or raised. An entry is replaced only by
        /// a higher base version, or by a higher level at the same base version; for example an
        /// existing base 1.7 at level 3 is replaced by base 1.7 level 5 but kept when given base
        /// 1.7 level 2 or base 1.6 level 8.
        /// </summary>
        internal bool SetExtensionLevel(PdfName developerExtensionsKey, PdfVersion baseVersion, int extensionLevel)
        {
            PdfDictionary developerExtensions = (PdfDictionary)CatalogDictionary[ExtensionsEntryInfo];
            if (developerExtensions == null)
            {
                // The Extensions dictionary is created on demand with capacity for one entry,
                // since usually one developer prefix is added.
                developerExtensions = PdfDictionary.Create(1);
                CatalogDictionary[ExtensionsEntryInfo] = developerExtensions;
            }

            if (developerExtensions.TryGetValue(developerExtensionsKey, out PdfBasicObject value))
            {
                PdfDeveloperExtensions deveive = ((PdfDictionary)value).GetOrCreateAttachedObject<PdfDeveloperExtensions>();
                int result = baseVersion.CompareTo(deveive.BaseVersion);
                if (result > 0)
                {
                    deveive.BaseVersion = baseVersion;
                    deveive.ExtensionLevel = extensionLevel;
                    return true;
                }
                else if (result == 0 && extensionLevel > deveive.ExtensionLevel)
                {
                    deveive.ExtensionLevel = extensionLevel;
                    return true;
                }
            }
            else
            {
                developerExtensions.Add(developerExtensionsKey, new PdfDeveloperExtensions(baseVersion, extensionLevel).Dictionary);
                return true;
            }

            return false;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionary Extensions => (PdfDictionary)CatalogDictionary[ExtensionsEntryInfo];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasPendingSignature => form?.PendingSignatureField != null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicFontFaceCollection FontFaces => fontFaces ??= new PdfBasicFontFaceCollection(null);

        internal void SealFontFaces() => fontFaces?.Seal();

        internal PdfBasicFont GetNotSubsetStandardFont(string fontName) => GetNotSubsetFont(PdfFonts.GetStandardFontFace(fontName));

        /// <returns><see langword="null"/> if <paramref name="fontName"/> is not a standard font name nor installed system font name.</returns>
        internal PdfBasicFont GetNotSubsetSystemFont(string fontName) => GetNotSubsetFont(PdfFonts.GetSystemFontFace(fontName, StyleSimulations.None));

        /// <summary>
        /// A null font face, meaning the font name was not found, gives null rather than an
        /// exception.
        /// </summary>
        private PdfBasicFont GetNotSubsetFont(PdfFontFace fontFace)
        {
            if (fontFace is null)
                return null;

            var result = FontFaces.GetNotSubsetFont(fontFace);
            // The font dictionary is made an indirect descendant of this document so that it is
            // written when the document is saved.
            Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(result.Dictionary.Indirect);
            return result;
        }

        /// <summary>
        /// Gets the page which is currently being edited by the user.
        /// </summary>
        /// <value>The page which is currently being edited by the user.</value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPage EditingPage => editingPage;

        internal void SetEditingPage(PdfPage value) => editingPage = value;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfAppearance ChangingAppearance => changingAppearance;

        internal void SetChangingAppearance(PdfAppearance value) => changingAppearance = value;

        internal void SetFileObjects(PdfFileObjectCollection value)
        {
            // A null value means the document is being detached from its file; before the file
            // objects are cleared, the version, cross-reference type and encryption that came from
            // the file are copied into the save options, so a later save keeps them.
            if (value == null)
            {
                // Clear runs before fileObjects is replaced, so fileObjects.FileSection is still
                // available to the next lines.
                fileObjects.Clear();
                if (!SaveOptions.Version.HasValue)
                    SaveOptions.Version = VersionFileHeader;
                if (!SaveOptions.crossReferenceType.HasValue)
                    SaveOptions.crossReferenceType = fileObjects.FileSection.CrossReferenceType;
                // A sealed encryption object is tied to the file being detached, so a clone is
                // stored to keep the settings usable for a new file.
                if (SaveOptions.Encryption is PdfPasswordEncryption encryption && encryption.IsSealed)
                    SaveOptions.Encryption = encryption.Clone();
            }

            fileObjects = value;
        }

        #endregion

        #region methods

        internal override void Initialize()
        {
            InitializeCatalogDictionary();
            Pages = PdfPages.Create();
            // The default media box of 595.32 by 841.92 points is applied to the page tree, so
            // pages inherit it unless they set their own.
            Pages.SetMediaBox(0, 0, 595.32, 841.92);
        }

        private void InitializeCatalogDictionary()
        {
            PdfDictionary catalog = PdfDictionary.Create();
            catalog.SetTypeValue(PdfObjectType.Catalog, true, PdfObjectType.Catalog);
            CatalogDictionary = catalog;
        }

        /// <summary>
        /// Loads a PDF document from a specified physical file.
        /// </summary>
        /// <param name="path">A string that contains the name of the file from which to load the PDF document.</param>
        /// <returns>
        /// A <see cref="PdfDocument"/> encapsulating the PDF document that was loaded from the specified path.
        /// </returns>
        /// <exception cref="ArgumentNullException">
        /// <paramref name="path"/> is null
        /// </exception>
        /// <remarks>This method doesn't read all objects of the file.</remarks>
        public static PdfDocument Load(string path)
            => path is not null ? Load(path, PdfLoadOptions.Default.Clone()) : throw new ArgumentNullException(nameof(path));

        /// <summary>
        /// Loads a PDF document from a specified physical file.
        /// </summary>
        /// <param name="path">A string that contains the name of the file from which to load the PDF document.</param>
        /// <param name="options">A <see cref="PdfLoadOptions"/> object that contains additional information required to load the PDF document.</param>
        /// <returns>
        /// A <see cref="PdfDocument"/> encapsulating the PDF document that was loaded from the specified path.
        /// </returns>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="path"/> is null.</para>
        /// <para>-or-</para>
        /// <para><paramref name="options"/> is null.</para>
        /// </exception>
        /// <remarks>This method doesn't read all objects of the file.</remarks>
        public static PdfDocument Load(string path, PdfLoadOptions options)
        {
            if (path == null)
                throw new ArgumentNullException(nameof(path));
            if (options == null)
                throw new ArgumentNullException(nameof(options));

            // The file builder owns the opened file; if loading fails, the file is closed here,
            // because no document exists yet to close it.
            PdfFileReadBuilder fileBuilder = PdfFileReadBuilder.Create(path, options);
            try
            {
                return Load(fileBuilder);
            }
            catch
            {
                fileBuilder.File.Close(true);
                throw;
            }
        }

        /// <summary>
        /// Loads a PDF document from a specified stream.
        /// </summary>
        /// <param name="stream">The stream containing the PDF document to be loaded.</param>
        /// <returns>
        /// A <see cref="PdfDocument"/> encapsulating the PDF document that was loaded from the specified stream.
        /// </returns>
        /// <exception cref="ArgumentNullException">
        /// <paramref name="stream"/> is null.
        /// </exception>
        /// <exception cref="ArgumentException">
        /// <paramref name="stream"/> is not readable.
        /// </exception>
        public static PdfDocument Load(Stream stream) => stream is not null ? Load(stream, PdfLoadOptions.Default.Clone()) : throw new ArgumentNullException(nameof(stream));

        /// <summary>
        /// Loads a PDF document from a specified stream using the advanced load options.
        /// </summary>
        /// <param name="stream">The stream containing the PDF document to be loaded.</param>
        /// <param name="options">A <see cref="PdfLoadOptions"/> object that contains additional information required to load the PDF document.</param>
        /// <returns>
        /// A <see cref="PdfDocument"/> encapsulating the PDF document that was loaded from the specified file stream.
        /// </returns>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="stream"/> is null.</para>
        /// <para>-or-</para>
        /// <para><paramref name="options"/> is null.</para>
        /// </exception>
        /// <exception cref="ArgumentException">
        /// <paramref name="stream"/> is not readable.
        /// </exception>
        public static PdfDocument Load(Stream stream, PdfLoadOptions options)
        {
            if (stream is null)
                throw new ArgumentNullException(nameof(stream));
            if (options is null)
                throw new ArgumentNullException(nameof(options));
            // Unlike the path overload, a failed load here leaves the caller's stream open, since
            // the caller owns it.
            return stream.CanRead ? Load(PdfFileReadBuilder.Create(stream, options)) : throw new ArgumentException("Stream is not readable", nameof(stream));
        }

        /// <summary>
        /// Loads all objects of the document from the file or stream it was loaded from, if any.
        /// </summary>
        public void Load() => fileObjects?.ReadAll();

        /// <summary>
        /// Clears the document's content and cached objects.
        /// </summary>
        private void Reset()
        {
            // Reset clears the trailer dictionary and drops cached wrappers, so later accesses
            // rebuild them from the reloaded content; the names, permissions and associated files
            // caches are not reset here.
            dictionary.Clear();
            info = null;
            viewerPreferences = null;
            outlines = null;
            form = null;
            optionalContent = null;
            securityStore = null;
            // The format cache is cleared with the argument 0.
            formatCache.Clear(0);
            fontFaces = null;
            editingPage = null;
            changingAppearance = null;
        }

        /// <summary>
        /// Unloads a document after it was loaded using <see cref="Load()"/> method.
        /// Reloading doesn't preserve modifications of the currently loaded document.
        /// </summary>
        public void Unload()
        {
            // Unload does nothing for a document not loaded from a file.
            if (fileObjects != null)
            {
                PdfFileDocumentCollection documents = fileObjects.FileSection.Documents;
                // The document is removed from its section's document list while its state is
                // reset and then added back, so the section does not see it partly cleared.
                documents.Remove(this);
                // Clone sessions are ended before Reset, because their objects belong to the
                // dictionary that is about to be cleared.
                EndCloningSessions();
                Reset();
                documents.Add(this);
                ReadFirstPagesIfFree();
            }
        }

        /// <summary>
        /// Closes the document and frees resources associated with it.
        /// </summary>
        public void Close() => Close(CloseStream);

        /// <summary>
        /// The file itself is closed only when the document belongs to the file's last section;
        /// documents of earlier sections only detach from their section.
        /// </summary>
        internal void Close(bool disposeStream)
        {
            PdfFileSection fileSection = fileObjects?.FileSection;
            if (fileSection != null)
            {
                fileSection.Documents.Remove(this);
                if (fileSection == fileSection.File.LastSection)
                    // the following call happens for last section when last document is being closed.
                    fileSection.File.Close(disposeStream);
            }
            // Clone sessions are ended and Disposed is raised even when the document has no file.
            EndCloningSessions();
        }

        private void EndCloningSessions()
        {
            cloneContext?.EndClone();
            Disposed?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Closes the document and frees resources associated with it.
        /// </summary>
        public void Dispose() => Close();

        /// <overloads>Saves the document.</overloads>
        /// <summary>
        /// Saves the document incrementally to the file or stream it was loaded from.
        /// </summary>
        /// <exception cref = "InvalidOperationException">
        /// The document is not associated with any PDF file, its stream is not writable, or its encryption or ID cannot be changed.
        /// </exception>
        [ComVisible(true)]
        public void Save()
        {
            if (fileObjects == null)
                throw new InvalidOperationException("PDF document is not associated with any PDF file and therefore its changes cannot be saved. Use Save overload with parameters instead.");
            if (!fileObjects.FileSection.File.Stream.CanWrite)
                throw new InvalidOperationException("Stream is not writable");

            PdfFile file = fileObjects.FileSection.File;

            // Comparing dictionary references detects any change of encryption, including adding
            // or removing it; a changed encryption cannot be written as an incremental update, so
            // the whole file is rewritten in place from its header position.
            if (file.EncryptionDictionary != saveOptions.Encryption?.Dictionary)
            {
                if ((Form.SignatureFlags & PdfSignatureFlags.AppendOnly) != 0)
                    throw new InvalidOperationException("PDF document contains a digital signature, therefore its encryption cannot be changed because that would invalidate the signature.");
                // The header position is captured before Close(false) because closing detaches the
                // file objects this reads from.
                long position = file.Header.Position;
                PdfFileStream source = file.Stream;
                // All objects must be read into memory before the stream is truncated, otherwise
                // later reads would hit data that SetLength has discarded.
                Load();
                // Passing false keeps the underlying stream open so it can be truncated and reused
                // as the save target.
                Close(false);
                // Truncating to the header position keeps any bytes before the header and drops
                // the old body, so the full rewrite does not leave stale trailing data.
                source.SetLength(position);
                source.Position = position;
                Save(source);
                return;
            }
            else if (file.EncryptionDictionary != null && !file.LastSection.TrailerCreationID.Equals(PdfString.Create(PdfStringForm.Hexadecimal, Id?.CreationBytes ?? Empty<byte>.Array)))
                throw new InvalidOperationException("PDF document ID cannot be changed when saving it to the same (incremental update) encrypted PDF file.");

            CommitChanges();
            fileObjects.FileSection.CreateIncrementalWriterBuilder(this, file).Build();
        }

        /// <summary>
        /// Saves the document to a specified location using the save format resolved from the path.
        /// </summary>
        /// <param name="path">A string that contains the name of the file to which to save the PDF document.</param>
        /// <exception cref="ArgumentNullException">
        /// <paramref name="path" /> is null.
        /// </exception>
        [ComVisible(false)]
        public void Save(string path)
            => Save(path, RalsaLin.Pdf.SaveOptions.FromFilePath(this, path));

        /// <summary>
        /// Saves the document to a specified location with a specified file name.
        /// </summary>
        /// <param name="path">A string that contains the name of the file to which to save the PDF document.</param>
        /// <param name="options">A <see cref="SaveOptions"/> object that contains additional information required to save the PDF document.</param>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="path"/> is null.</para>
        /// <para>-or-</para>
        /// <para><paramref name="options"/> is null.</para>
        /// </exception>
        [ComVisible(false)]
        public void Save(string path, SaveOptions options)
        {
            if (path == null)
                throw new ArgumentNullException(nameof(path));
            if (options == null)
                throw new ArgumentNullException(nameof(options));

            options.Save(this, null, path);
        }

        /// <summary>
        /// Saves the document to a specified stream.
        /// </summary>
        /// <param name="stream">The stream to which the document is to be saved.</param>
        /// <exception cref="ArgumentNullException"><paramref name="stream"/> is null.</exception>
        /// <exception cref="ArgumentException"><paramref name="stream"/> is not writable.</exception>
        [ComVisible(false)]
        public void Save(Stream stream)
        {
            if (stream == null)
                throw new ArgumentNullException(nameof(stream));
            if (!stream.CanWrite)
                throw new ArgumentException("Stream is not writable", nameof(stream));

            // The caller's stream is wrapped before the document is written to it.
            Save(new PdfFileStream(null, stream, true));
        }

        /// <summary>
        /// Saves the document to a specified stream with a specified file format.
        /// </summary>
        /// <param name="stream">The stream to which the PDF document is to be saved.</param>
        /// <param name="options">A <see cref="SaveOptions"/> object that contains additional information required to save the PDF document.</param>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="stream"/> is null.</para>
        /// <para>-or-</para>
        /// <para><paramref name="options"/> is null.</para>
        /// </exception>
        [ComVisible(false)]
        public void Save(Stream stream, SaveOptions options)
        {
            if (stream == null)
                throw new ArgumentNullException(nameof(stream));
            if (options == null)
                throw new ArgumentNullException(nameof(options));

            options.Save(this, stream, null);
        }

        internal void SavePdf(string path)
        {
            if (path == null)
                throw new ArgumentNullException(nameof(path));

            // A late-loaded security handler is created before saving, because writing with
            // encryption needs the handler to be ready.
            if (fileObjects?.FileSection.File.SecurityHandler is PdfLateLoadedSecurityHandler handler)
                handler.CreateSecurityHandler();
            Save(PdfFileStream.Open(path, true, true));
        }

        /// <summary>
        /// Converts the PDF document to an <see cref="XpsDocument"/>.
        /// </summary>
        /// <param name="options">A <see cref="XpsSaveOptions"/> object that contains additional information required to save the PDF document.</param>
        /// <returns>An <see cref="XpsDocument"/> object containing the converted PDF document.</returns>
        public XpsDocument ConvertToXpsDocument(XpsSaveOptions options)
        {
            CommitChanges();
            // Changes are committed first, so text being edited and appearances being changed are
            // included in the conversion.
            using (var context = new WpfRendererContext(true, false, PdfOutputDeviceType.Screen))
                return new WpfXpsDocumentWriter(context).Convert(this);
        }

        /// <summary>
        /// Converts the PDF document page to an <see cref="ImageSource"/>.
        /// </summary>
        /// <param name="options">An <see cref="ImageSaveOptions"/> object that contains additional information required to save the PDF document pages as image(s).</param>
        /// <returns>A <see cref="ImageSource"/> object containing the converted PDF document page.</returns>
        public ImageSource ConvertToImageSource(ImageSaveOptions options)
        {
            CommitChanges();
            // A null options argument falls back to the shared image save options.
            options ??= RalsaLin.Pdf.SaveOptions.Image;
            // The second context argument is derived from the image options: it is true when the
            // image is not transparent.
            using (var context = new WpfRendererContext(false, !options.IsTransparent(), PdfOutputDeviceType.Screen))
                return new WpfBitmapWriter(options, context).Convert(this.GetSegment(options.PageNumber, 1));
        }

        public void Print() => Print((string)null);

        public void Print(string printerName) => Print(printerName, null);

        public void Print(string printerName, PrintOptions options)
        {
            // Printing requires WPF, which is checked before any changes are committed.
            WpfInterop.VerifyWpfUsage(true);
            CommitChanges();
            PrintWithWpf(printerName, options ?? new PrintOptions());
        }

        private void PrintWithWpf(string printerName, PrintOptions options)
        {
            using (var context = new WpfRendererContext(true, false, PdfOutputDeviceType.Printer))
                new WpfPrintQueueWriter(options.PrintTicket, context, options.DocumentName).Write(this.GetSegmentFromTo(options.FromPage, options.ToPage), printerName, null);
        }

        /// <summary>
        /// Any clone context for a different source document is ended first, so at most one clone
        /// context, for one source, exists at a time; cloning from the document itself starts no
        /// session.
        /// </summary>
        internal void BeginCloneIfNeeded(PdfDocument sourceDocument)
        {
            if (sourceDocument != this)
            {
                if (cloneContext != null && cloneContext.SourceDocument != sourceDocument)
                    cloneContext.EndClone();
                if (cloneContext == null)
                    BeginClone(sourceDocument);
            }
        }

        /// <summary>
        /// An existing context for the same source is reused, so repeated calls do not start nested
        /// sessions.
        /// </summary>
        internal PdfCloneContext BeginClone(PdfDocument sourceDocument)
        {
            if (cloneContext != null && cloneContext.SourceDocument == sourceDocument)
                return cloneContext;

            if (sourceDocument == null)
                throw new ArgumentNullException(nameof(sourceDocument));
            if (sourceDocument == this)
                throw new ArgumentException("The source document of a clone context cannot be the same as the destination document.", nameof(sourceDocument));

            // The method returns the cloneContext field, not the local context, so the value it
            // returns depends on context.BeginClone() storing the new context in that field.
            var context = new PdfCloneContext(sourceDocument, this);
            context.BeginClone();
            return cloneContext;
        }

        /// <summary>
        /// Creates a copy of this document.
        /// </summary>
        /// <returns>A <see cref="PdfDocument"/> object that represents a copy of this one.</returns>
        public PdfDocument Clone()
        {
            // Pending edits are committed so the copy includes them; the trailer dictionary is
            // cloned and the copy has no file objects.
            CommitChanges();
            return new PdfDocument(dictionary.Clone(false));
        }

        /// <summary>
        /// Returns a <see cref="System.String"/> that represents this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String"/> that represents this instance.
        /// </returns>
        public override string ToString() => fileObjects?.FileSection.File.Stream.ToString() ?? base.ToString();

        private static PdfDocument Load(PdfFileReadBuilder builder)
        {
            // The file structure is built before the document is created and added to the last
            // section, which makes the newest revision the document's content.
            builder.Build();
            PdfDocument newDocument = new PdfDocument(PdfDictionary.Create());
            builder.File.LastSection.Documents.Add(newDocument);

            var encryption = (PdfEncryption)builder.File.EncryptionDictionary?.AttachedObject;
            PdfFileReaderSettings readerSettings = builder.File.Reader.Settings;
            // The save options are built from the loaded file's encryption and reader buffers so
            // that a later Save() without explicit options keeps the same encryption.
            newDocument.SaveOptions = builder.Options.CreateSaveOptions(newDocument.fileObjects?.FileSection.CrossReferenceType, encryption, readerSettings.nameBuffer, readerSettings.stringBuffer);

            // Signature Contents entries in hexadecimal form must be read raw, not decrypted, so
            // signatures on encrypted documents can still be verified; only dictionaries marked
            // here are affected, and only while the context is active.
            if (encryption != null && encryption.EncryptStrings)
                using (PdfFileReader.DoNotDecryptHexadecimalStringDictionaryEntryContext context = builder.File.Reader.SetDoNotDecryptHexadecimalStringDictionaryEntry(PdfSignature.ContentsEntryInfo.Key))
                {
                    PdfPermissions permissions = newDocument.Permissions;
                    context.Mark(permissions.DocMPD?.Dictionary);
                    context.Mark(permissions.UR3?.Dictionary);
                    context.Mark(permissions.UR?.Dictionary);
                    // Signature field values are marked only when the form declares AppendOnly,
                    // which is the case where signed content has to stay byte-exact.
                    if ((newDocument.Form.SignatureFlags & PdfSignatureFlags.AppendOnly) != 0)
                    {
                        foreach (PdfField field in newDocument.Form.Fields)
                            if (field.FieldType == PdfFieldType.Signature)
                                context.Mark(((PdfSignatureField)field).Value?.Dictionary);
                    }
                }
            newDocument.ReadFirstPagesIfFree();

            return newDocument;
        }

        private void ReadFirstPagesIfFree()
        {
        }

        private void Save(PdfFileStream fileStream)
        {
            // A document whose form has the AppendOnly signature flag must be saved by copying the
            // original bytes and appending an incremental update, because a full rewrite would
            // invalidate existing signatures.
            if ((Form.SignatureFlags & PdfSignatureFlags.AppendOnly) != 0 && fileObjects != null)
            {
                PdfFile file = fileObjects.FileSection.File;
                if (file.EncryptionDictionary != saveOptions.Encryption?.Dictionary)
                    throw new InvalidOperationException("PDF document contains a digital signature, therefore its encryption cannot be changed because that would invalidate the signature.");
                // The original file is copied to the target first, then Save() appends the
                // incremental section to the document's own file.
                file.Stream.CopyTo(fileStream);
                Save();
            }
            else
            {
                CommitChanges();
                PdfFileFullWriteBuilder.Create(this, new PdfFile(fileStream)).Build();
            }
        }

        internal void CommitChanges()
        {
            // Open page content edits are ended and the changing appearance is updated, so saved
            // or rendered output reflects the latest user edits.
            EditingPage?.Content.EndEdit(false);
            ChangingAppearance?.Update(false);
        }

        #endregion

        IDocumentPaginator IDocumentPaginatorSource.GetDocumentPaginator() => this;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorSource IDocumentPaginator.Source => this;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IDocumentPaginator.PageCount => Pages.Count;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorProperties IDocumentPaginator.Properties => this;

        Size IDocumentPaginator.GetPageSize(int pageNumber)
        {
            PdfSize size = Pages[pageNumber].GetSize(PdfOutputDeviceType.Screen);
            return new Size(size.Width, size.Height);
        }

        Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext) => Thickness.NaN;

        void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
        {
            // Rendering happens only when the target is a WPF DrawingContext and the renderer
            // context is a WpfRendererContext; any other combination draws nothing.
            if (targetSurface is DrawingContext context && rendererContext is WpfRendererContext document)
                WpfRenderer.Draw(Pages[pageNumber], context, document);
        }

        IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
        {
            PdfSize size = Pages[pageNumber].GetSize(PdfOutputDeviceType.Printer);
            // A new page setup is returned only when there is none yet or the size differs, so
            // consecutive pages of equal size share one setup object.
            if (currentPageSetup == null || currentPageSetup.PageWidth != size.Width || currentPageSetup.PageHeight != size.Height)
            {
                return new PageSetup
                {
                    IsLandscapeOrientation = size.Width > size.Height,
                    PageWidth = size.Width,
                    PageHeight = size.Height,
                };
            }
            return currentPageSetup;
        }

        object IDocumentPaginator.GetContext(Type contextType) => null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string IDocumentPaginatorProperties.Creator => Info.Creator;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string IDocumentPaginatorProperties.Producer => Info.Producer;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string IDocumentPaginatorProperties.Language => Lang;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDocumentPaginatorProperties.IsFullScreen => PageMode == PdfPageMode.FullScreen;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<KeyValuePair<string, string>> IDocumentPaginatorProperties.BuiltIn => throw new NotSupportedException();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<KeyValuePair<string, object>> IDocumentPaginatorProperties.Custom => throw new NotSupportedException();

        string IDocumentPaginatorProperties.GetStringProperty(string key, params string[] customKeys)
        {
            switch (key)
            {
                case "Creator": return Info.Creator;
                case "Keywords": return Info.Keywords;
                case "Subject": return Info.Subject;
                case "Title": return Info.Title;
                default: return null;
            }
        }

        DateTime? IDocumentPaginatorProperties.GetDateTimeProperty(string key, params string[] customKeys)
        {
            switch (key)
            {
                // Info dates are converted to UTC for the paginator properties.
                case "DateContentCreated": return Info.CreationDate?.UtcDateTime;
                case "DateLastSaved": return Info.ModificationDate?.UtcDateTime;
                default: return null;
            }
        }

        /// <summary>
        /// Gives wrapper objects access to one catalog entry. The catalog is read again through the
        /// document on each access, so the provider follows the catalog the document currently has.
        /// </summary>
        private sealed class CatalogEntryDictionaryProvider : PdfDictionaryProvider
        {
            private readonly PdfDocument document;

            public CatalogEntryDictionaryProvider(PdfDocument document, PdfDictionaryEntryInfo entryInfo)
                : base(entryInfo) => this.document = document;

            protected override PdfObject Source => document;

            protected override PdfDictionary SourceDictionary => document.CatalogDictionary;

            protected override PdfDictionary GetEditableSourceDictionary() => document.CatalogDictionary;
        }

        private sealed class CatalogEntryArrayProvider : PdfArrayProvider
        {
            private readonly PdfDocument document;

            public CatalogEntryArrayProvider(PdfDocument document, PdfDictionaryEntryInfo entryInfo)
                : base(entryInfo) => this.document = document;

            protected override PdfObject Source => document;

            protected override PdfDictionary SourceDictionary => document.CatalogDictionary;

            protected override PdfDictionary GetEditableSourceDictionary() => document.CatalogDictionary;
        }
    }
}
