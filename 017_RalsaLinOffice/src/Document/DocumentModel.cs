namespace RalsaLin.Office.Document
{
    using Internal;
    using CalculationEngine;
    using MailMerging;
    using RalsaLin.Office;
    using RalsaLin.Office.Document.External.Rendering;
    using RalsaLin.Office.Document.External.Rendering.DocumentObjectModel.Fields;
    using RalsaLin.Office.Document.Hyphenation;
    using Rendering;
    using StyleImplementation;
    using Tracking;
    using Utilities.Flyweight;
    using Visitors;
    using Vba;
    using RalsaLin.Office.Drawing.Legacy;
    using RalsaLin.Office.Drawing.Text.Common;
    using CustomMarkups;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.IO;
    using System.Windows.Xps.Packaging;
    using External.Rendering.Hyphenation;
    using RalsaLin.Office.Drawing;
    using IO;
    using Web;
    using System.Xml;
    using System.Runtime.InteropServices;
    using Pagination;

    public sealed class DocumentModel : Element, IContentElement, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>, IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>, IDocumentOrCollection, IDocumentPaginatorSource
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly CustomMarkupStore CustomMarkups = new CustomMarkupStore();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly SectionCollection sections;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CommentCollection comments;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly StyleCollection styles;

        /// Local copy for faster access
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FormatCache formatCache;

        private CharacterFormatData defaultCharacterFormatData;

        private ParagraphFormatData defaultParagraphFormatData;

        /// For use by your data model
        internal object Tag { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BookmarkCollection bookmarks = new BookmarkCollection();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ViewOptions viewOptions;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private HyphenationOptions hyphenationOptions;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private RevisionOptions revisionOptions = new RevisionOptions();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private WriteProtection writeProtection;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentProperties documentProperties = new DocumentProperties();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DocumentProtection protection;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DocumentSettings settings;

        /// <summary>
        /// For internal use only.
        /// An import and ordering map that is used during load and save operations.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ImportMapping ImportMap { get; set; }

        internal GlossaryDocument GlossaryDocument { get; set; } = new GlossaryDocument();

        /// <summary>
        /// To access and manage advanced mail merge operations.
        /// </summary>
        /// <value>Remarks: It can be used to create and manage your data sources.</value>
        /// <seealso cref="ISupportMailMerge"/>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private MailMerge mailMerge;

        /// <summary>
        /// The path to the document used during loading.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string FilePath { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private VariablesDictionary variables;

        /// <summary>
        /// The parser used for arithmetic expressions.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DocumentExpressionParser expressionParser;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static HyphenationDictionaryCollection hyphenationDictionaries;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private RevisionCollection revisions;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ListItemCollection listItems;

        /// <summary>
        /// Gonna stay until we can manage the use of embedded fonts.
        /// See http://www.freefontsfile.com/ttf/embeddable_fonts.php
        /// It only provides a simple white list.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IDictionary<string, IEnumerable<string>> alternativeFontNames;
        private FontInfoCollection embeddedFonts;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal VbaProject vbaProject;

        /// <summary>
        /// Returns null both when no map is set and when the font has no entry, and callers treat
        /// these two cases the same.
        /// </summary>
        internal IEnumerable<string> GetAlternativeFontNames(string fontName)
        {
            IEnumerable<string> alternativeFonts;
            return alternativeFontNames == null || !alternativeFontNames.TryGetValue(fontName, out alternativeFonts) ? null : alternativeFonts;
        }

        /// <summary>
        /// line termination factors used in hashing functions
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int HashFactorA = 101;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int HashFactorB = 51;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int HashFactorC = 23;

        /// <summary>
        /// Initializes a new Document object from normal settings.
        /// </summary>
        public DocumentModel() : this(null)
        {
        }

        /// <summary>
        /// Initializes a new Document from another.
        /// </summary>
        /// <param name="source">The source element this clone is made from. When null, a new document is initialized.</param>
        private DocumentModel(DocumentModel source)
        {
            this.formatCache = new FormatCache(this);

            // A clone leaves the default formats null here. They are filled afterwards through the
            // flyweight Item setters while the source is copied. A new document starts with
            // Calibri 11 pt and 10 pt space after, at 1.15 multiple line spacing.
            this.defaultCharacterFormatData = source != null ? null : new CharacterFormatData()
            {
                Fonts = new FontsData("Calibri"),
                Size = 11,
                Document = this
            };
            this.defaultParagraphFormatData = source != null ? null : new ParagraphFormatData()
            {
                Document = this,
                SpaceAfter = 10,
                LineSpacing = 1.15,
                LineSpacingRule = LineSpacingRule.Multiple
            };

            // Options are cloned rather than shared, so changing them on a clone leaves the source
            // document alone.
            this.viewOptions = source == null ? new ViewOptions() : source.ViewOptions.Clone();
            this.hyphenationOptions = source == null ? new HyphenationOptions() : source.HyphenationOptions.Clone();
            this.writeProtection = source == null ? new WriteProtection() : source.WriteProtection.Clone();
            // Protection and settings stay null when the source has none, which keeps
            // HasProtection and HasSettings false in the clone.
            this.protection = source != null && source.protection != null ? source.protection.Clone() : null;
            this.settings = source != null && source.settings != null ? source.settings.Clone() : null;

            this.sections = new SectionCollection(this);
            this.styles = new StyleCollection(this);

            this.Tag = source?.Tag;
            // The alternative font map is shared by reference with the source, not copied.
            this.alternativeFontNames = source != null ? source.alternativeFontNames : null;
            this.CustomXmlParts = new CustomXmlPartCollection(source?.CustomXmlParts);

            // Variables are copied only when the source has at least one. Otherwise they stay null
            // until Variables is first read.
            this.variables = source != null && source.HasVariables ? new VariablesDictionary(source.Variables) : null;
            this.comments = new CommentCollection(this);
        }

        /// <summary>
        /// The real type of this element.
        /// </summary>
        /// <value>Returns RalsaLin.Office.Document.ElementType.Document.</value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get
            {
                return ElementType.Document;
            }
        }

        /// <summary>
        /// Directly accesses the flyweight cache for some flyweight objects.
        /// </summary>
        internal FormatCache FormatCache
        {
            get
            {
                return this.formatCache;
            }
        }

        /// <summary>
        /// The global cache of hyphenation dictionaries.
        /// </summary>
        public static HyphenationDictionaryCollection HyphenationDictionaries
        {
            get
            {
                // The dictionary cache is static and created lazily without locking, so all
                // documents in the process share one collection.
                if (DocumentModel.hyphenationDictionaries == null)
                    DocumentModel.hyphenationDictionaries = new HyphenationDictionaryCollection();
                return DocumentModel.hyphenationDictionaries;
            }
        }

        /// <summary>
        /// Gets the collection of all sections.
        /// </summary>
        /// <value></value>
        public SectionCollection Sections
        {
            get
            {
                return this.sections;
            }
        }

        /// <summary>
        /// Gets collection of all bookmarks.
        /// </summary>
        /// <value></value>
        public BookmarkCollection Bookmarks
        {
            get
            {
                return this.bookmarks;
            }
        }

        /// <summary>
        /// Gets collection of all comments.
        /// </summary>
        /// <value></value>
        /// <seealso cref="Comment"/>
        public CommentCollection Comments
        {
            get
            {
                return this.comments;
            }
        }

        /// <summary>
        /// Gets collection of all custom styles.
        /// </summary>
        /// <value></value>
        public StyleCollection Styles
        {
            get
            {
                return this.styles;
            }
        }

        /// <summary>
        /// Gets document properties.
        /// </summary>
        /// <value></value>
        public DocumentProperties DocumentProperties
        {
            get
            {
                return this.documentProperties;
            }
        }

        /// <summary>
        /// View options for the current document.
        /// </summary>
        /// <value></value>
        /// <seealso cref="ViewOptions"/>
        public ViewOptions ViewOptions
        {
            get
            {
                return this.viewOptions;
            }
            [param: AllowNull]
            set
            {
                // Assigning null restores fresh default options, so these properties never return
                // null.
                this.viewOptions = value ?? new ViewOptions();
            }
        }

        /// <summary>
        /// Gets hyphenation options for the current document.
        /// </summary>
        /// <value></value>
        /// <seealso cref="HyphenationOptions"/>
        public HyphenationOptions HyphenationOptions
        {
            get
            {
                return this.hyphenationOptions;
            }
            [param: AllowNull]
            set
            {
                this.hyphenationOptions = value ?? new HyphenationOptions();
            }
        }

        /// <summary>
        /// Gets revisions options for the current document.
        /// </summary>
        /// <value></value>
        /// <seealso cref="RevisionOptions"/>
        public RevisionOptions RevisionOptions
        {
            get
            {
                return this.revisionOptions;
            }
            [param: AllowNull]
            set
            {
                this.revisionOptions = value ?? new RevisionOptions();
            }
        }

        /// <summary>
        /// Gets write protection options for the current document.
        /// </summary>
        /// <value></value>
        /// <seealso cref="WriteProtection"/>
        public WriteProtection WriteProtection
        {
            get
            {
                return this.writeProtection;
            }
            [param: AllowNull]
            set
            {
                this.writeProtection = value ?? new WriteProtection();
            }
        }

        /// <summary>
        /// Gets the document protection.
        /// </summary>
        /// <value></value>
        public DocumentProtection Protection
        {
            get
            {
                // Reading Protection creates an empty instance owned by this document.
                // HasProtection is the way to test for data without creating one.
                if (this.protection == null)
                    this.protection = new DocumentProtection() { Document = this };
                return this.protection;
            }
            [param: AllowNull]
            set
            {
                // A null value is stored as is. The next read then creates a fresh empty
                // protection.
                this.protection = value;
                if (this.protection != null)
                    this.protection.Document = this;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasProtection
        {
            get
            {
                return this.protection != null && this.protection.HasData;
            }
        }

        /// <summary>
        /// Gets document settings.
        /// </summary>
        /// <value></value>
        public DocumentSettings Settings
        {
            get
            {
                // Reading Settings creates a default instance. HasSettings is the way to test
                // without creating one.
                if (this.settings == null)
                    this.settings = new DocumentSettings() { Parent = this };
                return this.settings;
            }
            [param: AllowNull]
            set
            {
                if (value != null)
                    value.Parent = this;
                this.settings = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasSettings
        {
            get
            {
                return this.settings != null;
            }
        }

        /// <summary>
        /// Gets the default character format.
        /// </summary>
        /// <value></value>
        public CharacterFormat DefaultCharacterFormat
        {
            get
            {
                // Each read returns a new wrapper bound to this document's flyweight data, so its
                // setters change the document defaults directly.
                return new CharacterFormat((IFormatProvider<CharacterFormatData>)this);
            }
            [param: AllowNull]
            set
            {
                if (value == null)
                {
                    // Null resets to the cached empty format data and never to null, because
                    // formats resolve against this value.
                    this.defaultCharacterFormatData = this.FormatCache.EmptyCharacterFormatData;
                    return;
                }

                // SetOwner writes the value's data into the referenced field through this
                // provider.
                value.SetOwner((IFormatProvider<CharacterFormatData>)this, ref this.defaultCharacterFormatData);
            }
        }

        /// <summary>
        /// Gets the default paragraph format.
        /// </summary>
        /// <value></value>
        public ParagraphFormat DefaultParagraphFormat
        {
            get
            {
                return new ParagraphFormat((IFormatProvider<ParagraphFormatData>)this);
            }
            [param: AllowNull]
            set
            {
                if (value == null)
                {
                    this.defaultParagraphFormatData = this.FormatCache.EmptyParagraphFormatData;
                    return;
                }

                value.SetOwner(this, ref this.defaultParagraphFormatData);
            }
        }

        /// <summary>
        /// To access and manage advanced mail merge operations.
        /// </summary>
        /// <value>Remarks: It can be used to create and manage your data sources.</value>
        /// <seealso cref="ISupportMailMerge"/>
        public MailMerge MailMerge
        {
            get
            {
                if (this.mailMerge == null)
                    this.mailMerge = new MailMerge(this);
                return this.mailMerge;
            }
        }

        /// <summary>
        /// Returns all CustomXML data parts of the document.
        /// </summary>
        /// <value></value>
        /// <seealso cref="CustomXmlPartCollection"/>
        public CustomXmlPartCollection CustomXmlParts { get; private set; }

        public VariablesDictionary Variables
        {
            get
            {
                if (this.variables == null)
                    this.variables = new VariablesDictionary();
                return this.variables;
            }
        }

        public RevisionCollection Revisions
        {
            get
            {
                if (this.revisions == null)
                    this.revisions = new RevisionCollection(this);
                return this.revisions;
            }
        }

        public FontInfoCollection EmbeddedFonts
        {
            get
            {
                if (this.embeddedFonts == null)
                    this.embeddedFonts = new FontInfoCollection();
                return this.embeddedFonts;
            }
        }

        /// <summary>
        /// Returns whether the document object contains any variable.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasVariables
        {
            get
            {
                return this.variables != null && this.variables.Count > 0;
            }
        }

        /// <summary>
        /// Gets or sets the BCP-47 language identifiere used.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string DefaultLanguage
        {
            get 
            {
                var culture = this.DefaultCharacterFormat.Language;
                // The first paragraph style marked default overrides the document's default
                // character language.
                foreach(var style in this.Styles)
                {
                    if((style.StyleType != StyleType.Paragraph) || !style.Default)
                        continue;

                    culture = ((ParagraphStyle)style).CharacterFormat.Language;
                    break;
                }
                // Neither null nor the invariant culture counts as a language, so both give null.
                return culture != null && !object.ReferenceEquals(culture, CultureInfo.InvariantCulture) ? culture.Name : null;
            }
            set
            {
                // Values that are empty or cannot be resolved are ignored and leave the current
                // language as it is.
                CultureInfo culture = !String.IsNullOrEmpty(value) ? CultureInfoProvider.GetCultureInfo(value) : null;
                if (culture == null)
                    return;

                // The language is set both on the document defaults and on the Normal style. The
                // Normal style is added if it is missing, so the getter reads the same culture
                // back.
                this.DefaultCharacterFormat.Language = culture;
                ((ParagraphStyle)this.Styles.GetOrAdd(StyleTemplateType.Normal)).CharacterFormat.Language = culture;
            }
        }

        /// <summary>
        /// The parser used for arithmetic expressions that exist in free standing text too.
        /// </summary>
        internal DocumentExpressionParser ExpressionParser
        {
            get
            {
                if (this.expressionParser == null)
                    this.expressionParser = new DocumentExpressionParser();
                return this.expressionParser;
            }
        }

        public VbaProject VbaProject
        {
            get
            {
                // The first read creates and assigns a project through the setter, which links its
                // modules to this document.
                return this.vbaProject ?? (this.VbaProject = VbaProject.Create("VBAProject"));
            }
            internal set
            {
                // A null value throws here, because its modules are read before it is stored.
                value.Modules.Document = this;
                this.vbaProject = value;
            }
        }

        /// <summary>
        /// Loads a document from a stream.
        /// </summary>
        /// <param name="stream">The input stream to the document.
        /// <para>The <i>Offset</i> is used as the beginning offset to read in the source data.</para>
        /// <para>The <i>Length</i> is used as the buffer size to read the data. If it specifies a number greater or equal to zero then the stream is read into a continuous memory buffer in that size.</para></param>
        /// <returns>
        /// The loaded document.
        /// </returns>
        /// <exception cref="System.ArgumentNullException"><see cref="stream"/> was <b>null</b>.</exception>
        /// <exception cref="System.NotSupportedException"><see cref="options.Encoding"/> was not supported.</exception>
        /// <exception cref="System.ArgumentException">Unspecific exception that also places nested exceptions as inner exceptions into <i>ex.InnerException.Data</i>.</exception>
        public static DocumentModel Load(Stream stream)
        {
            if (stream == null)
                throw new ArgumentNullException("stream");

            // Does not make any sense in non seekable stream so we need to internal read it fully into a seekable stream currently.
            if (!stream.CanSeek)
                stream = StreamHelper.ReadAll(stream);
            else
                stream.Position = 0;

            // A null result means no known signature was found, which is reported as an argument
            // error and not as a null document.
            var options = FileFormatAnalyzer.DetermineLoadOptions(stream);
            if (options == null)
                throw new ArgumentException("No document file format was recognized from the stream", "stream");

            DocumentModel document = options.Load(stream, null);
            return document;
        }

        /// <summary>
        /// Loads a document from a stream.
        /// </summary>
        /// <param name="stream">The input stream to the document.
        /// <para>The <i>Offset</i> is used as the beginning offset to read in the source data.</para>
        /// <para>The <i>Length</i> is used as the buffer size to read the data. If it specifies a number greater or equal to zero then the stream is read into a continuous memory buffer in that size.</para></param>
        /// <param name="options">Some load options to specify handling of file-type specific settings.</param>
        /// <returns>
        /// The loaded document.
        /// </returns>
        /// <exception cref="System.ArgumentNullException"><see cref="stream"/> or <see cref="options"/> was <b>null</b>.</exception>
        /// <exception cref="System.NotSupportedException"><see cref="options.Encoding"/> was not supported.</exception>
        /// <exception cref="System.ArgumentException">Unspecific exception that also places nested exceptions as inner exceptions into <i>ex.InnerException.Data</i>.</exception>
        public static DocumentModel Load(Stream stream, LoadOptions options)
        {
            if (stream == null)
                throw new ArgumentNullException("stream");
            if (options == null)
                throw new ArgumentNullException("options");

            // With explicit options a non-seekable stream is passed on as it is. Only seekable
            // streams are rewound to the start.
            if (stream.CanSeek)
                stream.Position = 0;

            DocumentModel document = options.Load(stream, null);
            return document;
        }

        /// <summary>
        /// Loads a document from a file.
        /// </summary>
        /// <param name="path">The path of the file to be loaded.</param>
        /// <returns>
        /// The loaded document.
        /// </returns>
        /// <exception cref="System.ArgumentNullException"><see cref="path"/> was <b>null</b> or empty.</exception>
        /// <exception cref="System.NotSupportedException"><see cref="options.Encoding"/> was not supported.</exception>
        /// <exception cref="System.ArgumentException">Unspecific exception that also places nested exceptions as inner exceptions into <i>ex.InnerException.Data</i>.</exception>
        public static DocumentModel Load(string path)
        {
            return Load(path, LoadOptions.FromFilePath(path));
        }

        /// <summary>
        /// Loads a document from a file.
        /// </summary>
        /// <param name="path">The path of the file to be loaded.</param>
        /// <param name="options">Some load options to specify handling of file-type specific settings.</param>
        /// <returns>
        /// The loaded document.
        /// </returns>
        /// <exception cref="System.ArgumentNullException"><see cref="path"/> or <see cref="options"/> was <b>null</b> or empty.</exception>
        /// <exception cref="System.NotSupportedException"><see cref="options.Encoding"/> was not supported.</exception>
        /// <exception cref="System.ArgumentException">Unspecific exception that also places nested exceptions as inner exceptions into <i>ex.InnerException.Data</i>.</exception>
        public static DocumentModel Load(string path, LoadOptions options)
        {
            if (path == null)
                throw new ArgumentNullException("path");

            if (options == null)
                throw new ArgumentNullException("options");

            // The options decide whether the file stream has to be seekable. The stream is closed
            // once loading returns or throws.
            using (Stream stream = StreamHelper.Open(path, options.MustBeSeekableStream))
            {
                DocumentModel document = options.Load(stream, path);
                // FilePath is set only after a successful load, so a failed load leaves no
                // document behind.
                document.FilePath = path;
                return document;
            }
        }

        // ------------------

        /// <summary>
        /// Saves a document.
        /// </summary>
        /// <param name="stream">The to used output stream.</param>
        /// <param name="options">Some save options to specify handling of file-type specific settings.</param>
        /// <exception cref="System.ArgumentNullException"><see cref="stream"/> or <see cref="options"/> was null.</exception>
        /// <exception cref="System.NotSupportedException"><see cref="options.Encoding"/> was not supported.</exception>
        /// <exception cref="System.ArgumentException">Unspecific exception that also places nested exceptions as inner exceptions into <i>ex.InnerException.Data</i>.</exception>
        [ComVisible(false)]
        public void Save(Stream stream, SaveOptions options)
        {
            if (stream == null)
                throw new ArgumentNullException("stream");

            if (options == null)
                throw new ArgumentNullException("options");

            // After saving, a seekable stream is rewound so callers can read the result straight
            // away, for example when copying it into a web response.
            options.Save(this, stream, null);

            if (stream.CanSeek)
                stream.Position = 0;
        }

        /// <summary>
        /// Saves a document.
        /// </summary>
        /// <param name="path">The path of the file to write to.</param>
        /// <param name="options">Some save options to specify handling of file-type specific settings.</param>
        /// <exception cref="System.ArgumentNullException"><see cref="path"/> or <see cref="options"/> was null or empty.</exception>
        /// <exception cref="System.NotSupportedException"><see cref="options.Encoding"/> was not supported.</exception>
        /// <exception cref="System.ArgumentException">Unspecific exception that also places nested exceptions as inner exceptions into <i>ex.InnerException.Data</i>.</exception>
        [ComVisible(false)]
        public void Save(string path, SaveOptions options)
        {
            if (path == null)
                throw new ArgumentNullException("path");

            if (options == null)
                throw new ArgumentNullException("options");

            try
            {
                // FileMode.Create truncates an existing file. On cancellation the partly written
                // file is deleted and the exception rethrown, so FilePath keeps its old value.
                using (var stream = new FileStream(path, FileMode.Create))
                    options.Save(this, stream, path);
            }
            catch (OperationCanceledException)
            {
                File.Delete(path);
                throw;
            }

            // FilePath changes only after a save that finished without throwing.
            this.FilePath = path;
        }

        /// <summary>
        /// Saves a document.
        /// </summary>
        /// <param name="path">The path of the file to write to.</param>
        /// <exception cref="System.ArgumentNullException"><see cref="path"/> was null or empty.</exception>
        /// <exception cref="System.NotSupportedException">The <i>Windows 1252</i> encoding was not supported.</exception>
        /// <exception cref="System.ArgumentException">Unspecific exception that also places nested exceptions as inner exceptions into <i>ex.InnerException.Data</i>.</exception>
        [ComVisible(true)]
        public void Save(string path)
        {
            if (path == null)
                throw new ArgumentNullException("path");

            this.Save(path, SaveOptions.FromFilePath(path));
        }

        /// <summary>
        /// Saves a document to a XmlWriter.
        /// </summary>
        /// <param name="writer">The to used XmlWriter.</param>
        /// <param name="options">Some save options to specify handling of file-type specific settings.</param>
        /// <exception cref="System.ArgumentNullException"><see cref="options"/> or its <see cref="HtmlSaveOptions.ConfigOptions"/> was null.</exception>
        [ComVisible(false)]
        public void Save(XmlWriter writer, HtmlSaveOptions options)
        {
            if (options == null)
                throw new ArgumentNullException("options");

            options.Save(this, writer);
        }

        /// <summary>
        /// Saves a document.
        /// <para><b>ASP.NET</b></para>
        /// <para>If the HTTP request has been sent by the Internet Explorer browser, the file name would be urlencoded to avoid garbled unicode characters.</para>
        /// <para>For example: <i>三菱東京ＵＦＪ銀行.xlsx</i> would be encoded as <i>%E4%B8%89%E8%8F%B1%E6%9D%B1%E4%BA%AC%EF%BC%B5%EF%BC%A6%EF%BC%AA%E9%8A%80%E8%A1%8C.xlsx</i>.</para>
        /// </summary>
        /// <param name="httpResponse">The ASP.NET <see href="https://msdn.microsoft.com/library/system.web.httpresponse%28v=vs.110%29.aspx">HttpResponse</see> object to be sent.</param>
        /// <param name="fileName">The file name or URL to be inserted in the content-disposition header.</param>
        /// <exception cref="System.ArgumentNullException"><see cref="httpResponse"/> or <see cref="fileName"/> was null.</exception>
        [ComVisible(false)]
        public void Save(object httpResponse, string fileName)
        {
            this.Save(httpResponse, fileName, SaveOptions.FromFilePath(fileName));
        }

        /// <summary>
        /// Saves a document.
        /// <para><b>ASP.NET</b></para>
        /// <para>Use this method to deliver the document through a specified ASP.NET HttpResponse object.</para>
        /// <para>If the HTTP request has been sent by the Internet Explorer browser, the file name would be urlencoded to avoid garbled unicode characters.</para>
        /// <para>For example: <i>三菱東京ＵＦＪ銀行.xlsx</i> would be encoded as <i>%E4%B8%89%E8%8F%B1%E6%9D%B1%E4%BA%AC%EF%BC%B5%EF%BC%A6%EF%BC%AA%E9%8A%80%E8%A1%8C.xlsx</i>.</para>
        /// <para>Make sure to call <see href="https://msdn.microsoft.com/library/ezzh3683%28v=vs.110%29.aspx">HttpResponse.Flush</see> and <see href="https://msdn.microsoft.com/library/system.web.httpresponse.end%28v=vs.110%29.aspx">HttpResponse.End</see> after this method call to end the response. Also ensure <see href="https://msdn.microsoft.com/library/system.web.httpresponse.outputstream%28v=vs.110%29.aspx">HttpResponse.OutputStream</see> was not accessed before or <see href="https://msdn.microsoft.com/library/52xskdtd%28v=vs.110%29.aspx">HttpResponse.Response.Write()</see> will fail when using a MemoryStream, resp. <see href="https://msdn.microsoft.com/library/XSsfdwc2.aspx">HttpResponse.WriteFile()</see> or <see href="https://msdn.microsoft.com/library/7ba33zs8%28v=vs.110%29.aspx">HttpResponse.WriteFile()</see> will fail when using a FileStream as those streams get disposed after this method. Use the alternative <see href="https://msdn.microsoft.com/library/system.io.stream.copyto%28v=vs.110%29.aspx">Stream.CopyTo()</see> method in this case.</para>
        /// </summary>
        /// <param name="httpResponse">The ASP.NET <see href="https://msdn.microsoft.com/library/system.web.httpresponse%28v=vs.110%29.aspx">HttpResponse</see> object to be sent.</param>
        /// <param name="fileName">The file name or URL to be inserted in the content-disposition header.</param>
        /// <param name="options">Some save options to specify handling of file-type specific settings.</param>
        /// <exception cref="System.ArgumentNullException"><see cref="httpResponse"/> or <see cref="fileName"/> was <b>null</b>.</exception>
        [ComVisible(false)]
        public void Save(object httpResponse, string fileName, SaveOptions options)
        {
            // A null options is passed on as is. Content type and the memory-stream switch fall
            // back to null and false, so the helper decides how to handle it.
            AspNetHelper.Save<SaveOptions>(httpResponse, fileName, options, options != null ? options.ContentType : null, options != null ? options.CopyToMemoryStream : false, new Action<Stream, SaveOptions>(this.Save));
        }

        // ------------------

        /// <summary>
        /// Saves the document as a XPS-/WPF-flow document.
        /// </summary>
        /// <param name="options">See <see cref="PaginatorOptions" />.</param>
        /// <returns>
        /// The paginator.
        /// </returns>
        /// <exception cref="System.InvalidOperationException">The operation failed.</exception>
        /// <exception cref="System.OperationCanceledException">The operation was canceled.</exception>
        public XpsDocument ConvertToXpsDocument(XpsSaveOptions options)
        {
            // The formatted text lives only for this conversion and is disposed after it. The
            // paginator built here is not returned to the caller.
            using (var formattedText = new FormattedText())
                return this.GetPaginator(null, null, formattedText).ConvertToXpsDocument(options);
        }

        // ------------------

        /// <summary>
        /// Converts the document to an image source.
        /// </summary>
        /// <param name="options">See <see cref="PaginatorOptions" />.</param>
        /// <returns>
        /// The image source.
        /// </returns>
        /// <exception cref="System.InvalidOperationException">The operation failed.</exception>
        /// <exception cref="System.OperationCanceledException">The operation was canceled.</exception>
        public System.Windows.Media.ImageSource ConvertToImageSource(ImageSaveOptions options)
        {
            using (var formattedText = new FormattedText())
                return this.GetPaginator(null, null, formattedText).ConvertToImageSource(options);
        }

        // ------------------

        /// <summary>
        /// Prints the document to the system's default printer by using the applications current locale.
        /// This method is considered only for simple use cases.
        /// </summary>
        /// <exception cref="System.InvalidOperationException">The operation failed.</exception>
        /// <exception cref="System.OperationCanceledException">The operation was canceled.</exception>
        /// <exception cref="PrintDialogException">The print dialog has thrown an exception.</exception>
        public void Print()
        {
            this.Print((string)null);
        }

        /// <summary>
        /// Prints the document to the by <i>printerName</i> specified printer using the applications current locale.
        /// This method is considered only for simple use cases.
        /// </summary>
        /// <param name="printerName">Name of the printer.</param>
        /// <exception cref="System.InvalidOperationException">The operation failed.</exception>
        /// <exception cref="System.OperationCanceledException">The operation was canceled.</exception>
        /// <exception cref="PrintDialogException">The print dialog has thrown an exception.</exception>
        public void Print(string printerName)
        {
            this.Print(printerName, null);
        }

        /// <summary>
        /// Prints the document to the by <i>printerName</i> specified printer.
        /// </summary>
        /// <param name="printerName">Name of the printer.</param>
        /// <param name="options"><see cref="PrintOptions"/>.</param>
        /// <exception cref="System.InvalidOperationException">The operation failed.</exception>
        /// <exception cref="System.OperationCanceledException">The operation was canceled.</exception>
        /// <exception cref="PrintDialogException">The print dialog has thrown an exception.</exception>
        public void Print(string printerName, PrintOptions options)
        {
            using (var formattedText = new FormattedText())
                this.GetPaginator(null, null, formattedText).Print(printerName, options);
        }

        /// <summary>
        /// Converts the document to a WPF paginator object.
        /// </summary>
        /// <returns>
        /// The paginator.
        /// </returns>
        /// <exception cref="System.InvalidOperationException">The operation failed.</exception>
        /// <exception cref="System.OperationCanceledException">The operation was canceled.</exception>
        public DocumentModelPaginator GetPaginator()
        {
            return this.GetPaginator(null);
        }

        /// <summary>
        /// Converts the document to a WPF paginator object.
        /// </summary>
        /// <param name="options">See <see cref="PaginatorOptions" />.</param>
        /// <returns>
        /// The paginator.
        /// </returns>
        /// <exception cref="System.InvalidOperationException">The operation failed.</exception>
        /// <exception cref="System.OperationCanceledException">The operation was canceled.</exception>
        public DocumentModelPaginator GetPaginator(PaginatorOptions options)
        {
            return this.GetPaginator(options, null);
        }

        internal DocumentModelPaginator GetPaginator(PaginatorOptions options, IProgressTracker progressTracker, FormattedText formattedText = null, bool rasterizeVectorPictures = false)
        {
            if (options == null)
                options = new PaginatorOptions();

            // Each call builds its own typeface cache, converter and renderer, so nothing rendered
            // is shared between paginators. Missing fonts fall back through
            // GetAlternativeFontNames, which gives null when no alternative list is set or the
            // name has no entry. Font selection is routed through FontSettings with this document
            // passed along.
            var typefaceCache = new TypefaceCache(FontSettings.FontsBaseUri, GetAlternativeFontNames, (Typeface t, GlyphTypeface gt) => new FontFile(t, gt), (fontName, italic, bold, character, font) => FontSettings.OnFontSelection(fontName, italic, bold, character, (FontFile)font, this));
            // List numbering is computed fresh here and not cached, so rendering never replaces
            // the listItems field that CalculateListItems() fills.
            var converter = new Rendering.DocumentConverter(source: this, typefaceCache: typefaceCache, options: options, listItems: this.CalculateListItems(false), progressTracker: progressTracker, rasterizeVectorPictures: rasterizeVectorPictures);
            // The hyphenator gets a dictionary lookup only when AutoHyphenation is on. Otherwise
            // it receives null and only the zone, caps and consecutive-hyphen settings go with it.
            var renderer = new RalsaLin.Office.Document.External.Rendering.DocumentRenderer(formattedDocument: converter.Convert(), typefaceCache: typefaceCache, maxSizeOf: converter.ImageMaxSizeCache, progressTracker: progressTracker, hyphenator: this.hyphenationOptions == null ? null : new RalsaLin.Office.Document.External.Rendering.Hyphenation.Hyphenator(
                    autoHyphenation: this.hyphenationOptions.AutoHyphenation ? HyphenationDictionaries.GetHyphenationDictionary : (System.Func<CultureInfo, IHyphenationDictionary>)null,
                    consecutiveHyphensLimit: this.hyphenationOptions.consecutiveHyphensLimit,
                    hyphenationZone: this.hyphenationOptions.hyphenationZone,
                    hyphenateCaps: this.hyphenationOptions.HyphenateCaps
                )
            );

            // The field map must exist before Format runs so the renderer can record numeric
            // fields while laying out. Without it no field results are collected.
            if (options.UpdateFields)
                renderer.FormattedFields = new Dictionary<NumericFieldBase, FieldInfos>();

            // The formatted text is attached only for the duration of Format. Disposing the
            // returned scope detaches it again.
            using (renderer.SetFormattedText(formattedText))
                renderer.Format();

            // Field results are written back to the model only after layout, because each value
            // needs the finished formatted document, for example for page-dependent numbers.
            if (options.UpdateFields)
                foreach (var field in renderer.FormattedFields)
                    ((Field)field.Key.Source).SetResult(field.Key.GetValue(true, field.Value, renderer.FormattedDocument));

            // The converter and renderer are handed to the paginator keyed by type, so later steps
            // can look them up without new constructor parameters.
            var extra = new Dictionary<Type, object>()
            {
                { typeof(Rendering.DocumentConverter), converter },
                { typeof(RalsaLin.Office.Document.External.Rendering.DocumentRenderer), renderer }
            };

            var paginator = new DocumentModelPaginator(this, renderer, extra);
            return paginator;
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new DocumentModel(this);
        }

        /// <summary>
        /// Initializes a new Document from another.
        /// </summary>
        /// <param name="cloneDescendants">Performs a deepCopy.</param>
        /// <returns>A clone.</returns>
        public new DocumentModel Clone(bool cloneDescendants)
        {
            return (DocumentModel)base.Clone(cloneDescendants);
        }

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Only sections and comments count as content collections. Any other collection yields
            // no allowed child types.
            if (content == this.sections)
                yield return ElementType.Section;
            else if (content == this.comments)
                yield return ElementType.Comment;
        }

        /// <summary>
        /// A range of element(s) that contain(s) contents.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                // Only the sections are exposed as content. Comments are kept out of this
                // enumeration.
                yield return this.sections;
            }
        }

        /// <summary>
        /// Imports an element from a different document.
        /// </summary>
        /// <typeparam name="T">The type of element to import.</typeparam>
        /// <param name="sourceElement">The element to import.</param>
        /// <param name="importDescendants">Determines whether all descendants should be imported.</param>
        /// <exception cref="System.ArgumentNullException">sourceElement was null.</exception>
        public T Import<T>(T sourceElement, bool importDescendants) where T : Element
        {
            return this.Import<T>(sourceElement, importDescendants, true);
        }

        /// <summary>
        /// Imports an element from a different document.
        /// </summary>
        /// <typeparam name="T">The type of element to import.</typeparam>
        /// <param name="sourceElement">The element to import.</param>
        /// <param name="importDescendants">Determines whether all descendants should be imported.</param>
        /// <param name="useDestinationStyles">Determines whether styles from the destination document sholde be used instead of importing styles from the source document.</param>
        /// <exception cref="System.ArgumentNullException">sourceElement was null.</exception>
        public T Import<T>(T sourceElement, bool importDescendants, bool useDestinationStyles) where T : Element
        {
            // No mapping is built when the element already belongs to this document, or when it is
            // this document itself. In that case the overload below clones or imports with a fresh
            // mapping of its own.
            return this.Import<T>(sourceElement, importDescendants, sourceElement == null || (sourceElement.Document == this) || sourceElement == this ? null : new ImportMapping(sourceElement.Document, this, useDestinationStyles));
        }

        /// <summary>
        /// Imports an element from a different document.
        /// </summary>
        /// <typeparam name="T">The type of element to import.</typeparam>
        /// <param name="sourceElement">The element to import.</param>
        /// <param name="importDescendants">Determines whether all descendants should be imported.</param>
        /// <param name="importMapping">An import mapping that is used to keep track of imported elements during the import operation.</param>        
        /// <exception cref="System.ArgumentNullException">sourceElement was null.</exception>
        /// <exception cref="System.ArgumentException">importMapping source or destination document is invalid for the current import operation.</exception>
        public T Import<T>(T sourceElement, bool importDescendants, ImportMapping importMapping) where T : Element
        {
            if (sourceElement == null)
                throw new ArgumentNullException("sourceElement");

            // Elements from this document are cloned rather than imported, so no style or list
            // mapping happens and any importMapping given is ignored.
            if (sourceElement.Document == this)
                return (T)sourceElement.Clone(importDescendants);

            // Importing a whole document creates a new destination document, the mapping's target
            // or a fresh empty clone instance. Any other element is imported into this document.
            var newDocument = sourceElement.ElementType == ElementType.Document ? importMapping != null ? importMapping.DestinationDocument : (DocumentModel)sourceElement.CreateCloneInstance(null) : this;

            // A supplied mapping must connect exactly the source's document and the chosen
            // destination. A mismatch throws before any element is copied.
            if (importMapping != null && (importMapping.SourceDocument != sourceElement.Document || importMapping.DestinationDocument != newDocument))
                throw new ArgumentException("Import mapping source or destination document is invalid for the current import operation.", "importMapping");

            // Without a mapping a fresh one is created that always uses destination styles,
            // whatever the public overloads were asked.
            var importer = ImportVisitor.Import(sourceElement, importDescendants, importMapping ?? new ImportMapping(sourceElement.Document, newDocument, true));

            return (T)importer;
        }

        // ------------------

        /// <summary>
        /// Calculates the paragraph numbers used for list items, form fields and captions.
        /// </summary>
        public IEnumerable<ListItem> CalculateListItems()
        {
            return CalculateListItems(true);
        }

        internal ListItemCollection CalculateListItems(bool cache)
        {
            // Each call numbers the list items anew. Only the public overload stores the result in
            // listItems.
            var listItems = new ListItemCollection(this);
            if (cache)
                this.listItems = listItems;
            return listItems;
        }

        // ------------------

        /// <summary>
        /// Accepts the visitor.
        /// </summary>
        /// <param name="visitor">The visitor.</param>
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        // Resolver<T>

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            return CharacterFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return this.defaultCharacterFormatData;
            }
            set
            {
                // Null is replaced by the cached empty data, so this slot never holds null after a
                // set.
                this.defaultCharacterFormatData = value ?? this.FormatCache.EmptyCharacterFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                return this.FormatCache.CharacterFormatDataCache;
            }
        }

        bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            return ParagraphFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get
            {
                return this.defaultParagraphFormatData;
            }
            set
            {
                // Null is replaced by the cached empty data, so this slot never holds null after a
                // set.
                this.defaultParagraphFormatData = value ?? this.FormatCache.EmptyParagraphFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get
            {
                return this.FormatCache.ParagraphFormatDataCache;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        DocumentModel IDocumentOrCollection.Document
        {
            get
            {
                return this;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ElementCollection IDocumentOrCollection.Collection
        {
            get
            {
                // The document is the root and belongs to no collection.
                return null;
            }
        }

        IDocumentPaginator IDocumentPaginatorSource.GetDocumentPaginator()
        {
            return this.GetPaginator(null);
        }

        [Obsolete]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string FileName
        {
            get
            {
                // Null until the document has been loaded from or saved to a path.
                return this.FilePath == null ? null : Path.GetFileName(this.FilePath);
            }
        }
    }
}
