using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Printing;
using System.Runtime.InteropServices;
using System.Security;
using System.Windows;
using System.Windows.Media;
using System.Windows.Xps.Packaging;
using System.Xml;
using RalsaLin.Document.CalculationEngine;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Rendering;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Legacy;
using RalsaLin.Drawing.Text.Common;
using RalsaLin.IO;
using RalsaLin.Pagination;
using RalsaLin.Web;
using FormattedText = RalsaLin.Drawing.FormattedText;
using DocumentRenderer = External.Rendering.DocumentRenderer;
using FieldInfos = External.Rendering.FieldInfos;
using Hyphenator = External.Rendering.Hyphenation.Hyphenator;
using Path = System.IO.Path;

namespace RalsaLin.Document
{
    /// <summary>
    /// Specifies a complete document data structure that is the root of the document
    /// object model (DOM).
    /// </summary>
    public sealed class DocumentModel : Element, IContentElement, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>, IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>, IDocumentOrCollection, RalsaLin.Pagination.IDocumentPaginatorSource
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly SectionCollection sections;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly CommentCollection comments;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly StyleCollection styles;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FormatCache formatCache;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BookmarkCollection bookmarks = new BookmarkCollection();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private RevisionOptions revisionOptions = new RevisionOptions();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentProperties documentProperties = new DocumentProperties();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly CustomMarkupStore CustomMarkups = new CustomMarkupStore();
        private CharacterFormatData defaultCharacterFormatData;
        private ParagraphFormatData defaultParagraphFormatData;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ViewOptions viewOptions;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private HyphenationOptions hyphenationOptions;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private WriteProtection writeProtection;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DocumentProtection protection;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DocumentSettings settings;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private MailMerging.MailMerge mailMerge;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private VariablesDictionary variables;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private DocumentExpressionParser expressionParser;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static Hyphenation.HyphenationDictionaryCollection hyphenationDictionaries;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private RevisionCollection revisions;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ListItemCollection listItems;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IDictionary<string, IEnumerable<string>> alternativeFontNames;
        private FontInfoCollection embeddedFonts;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Vba.VbaProject vbaProject;

        /// <summary>
        /// Returns the list of alternative fonts names for the specified font name.
        /// <para>If alternative font names can't be found, null is returned.</para>
        /// </summary>
        /// <param name="fontName">The font name.</param>
        internal IEnumerable<string> GetAlternativeFontNames(string fontName)
        {
            IEnumerable<string> names;
            // Null is returned both when no map is set and when the font name has no entry.
            if (alternativeFontNames == null || !alternativeFontNames.TryGetValue(fontName, out names))
                return null;
            return names;
        }

        /// <summary>
        /// The object used by the client to associate custom and third party data with the instance.
        /// Typically, this is the view model or any other object that the client needs to maintain a reference to.
        /// </summary>
        internal object Tag { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ImportMapping ImportMap { get; set; }

        /// <summary>
        /// The file path associated with this document.
        /// </summary>
        [field: DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string FilePath { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int HashFactorA = 101, HashFactorB = 51, HashFactorC = 23;

        internal GlossaryDocument GlossaryDocument { get; set; } = new GlossaryDocument();

        public DocumentModel()
            : this(null)
        {
        }

        /// <summary>
        /// Private constructor shared by the public constructor (source null) and cloning (source
        /// set). Defaults are built only for a new document; a clone leaves both default format
        /// data null so the clone machinery can fill them in.
        /// </summary>
        private DocumentModel(DocumentModel source)
        {
            // The format cache must exist before anything that resolves formats against this
            // document, so it is created first.
            formatCache = new FormatCache(this);
            // A new document starts with 11 pt Calibri; Document is set so the format data is
            // bound to this instance.
            defaultCharacterFormatData = source != null ? null : new CharacterFormatData
            {
                Fonts = new FontsData("Calibri"),
                Size = 11.0,
                Document = this
            };
            // A new document's paragraphs default to 10 pt space after and 1.15 multiple line
            // spacing.
            defaultParagraphFormatData = source != null ? null : new ParagraphFormatData
            {
                Document = this,
                SpaceAfter = 10.0,
                LineSpacing = 1.15,
                LineSpacingRule = LineSpacingRule.Multiple
            };
            // View, hyphenation and write-protection options are never null on a fresh or cloned
            // document; protection and settings stay null unless the source had them, so
            // HasProtection and HasSettings keep their meaning.
            viewOptions = source == null ? new ViewOptions() : source.ViewOptions.Clone();
            hyphenationOptions = source == null ? new HyphenationOptions() : source.HyphenationOptions.Clone();
            writeProtection = source == null ? new WriteProtection() : source.WriteProtection.Clone();
            protection = source == null || source.protection == null ? null : source.protection.Clone();
            settings = source == null || source.settings == null ? null : source.settings.Clone();
            sections = new SectionCollection(this);
            styles = new StyleCollection(this);
            // Tag and the alternative font map are shared by reference with the source, not
            // copied.
            Tag = source != null ? source.Tag : null;
            alternativeFontNames = source != null ? source.alternativeFontNames : null;
            CustomXmlParts = new CustomXmlPartCollection(source != null ? source.CustomXmlParts : null);
            // Variables are copied into a new dictionary only when the source has at least one;
            // otherwise they stay null and are created on first access.
            variables = source == null || !source.HasVariables ? null : new VariablesDictionary(source.Variables);
            comments = new CommentCollection(this);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get { return ElementType.Document; }
        }

        internal FormatCache FormatCache
        {
            get { return formatCache; }
        }

        /// <summary>
        /// Contains the list of hyphenation dictionaries for the document.
        /// <para>It can be used to add or remove dictionaries. Note that this list is static.</para>
        /// </summary>
        public static Hyphenation.HyphenationDictionaryCollection HyphenationDictionaries
        {
            get
            {
                // The dictionary list is static, so it is shared by every document in the process.
                if (hyphenationDictionaries == null)
                    hyphenationDictionaries = new Hyphenation.HyphenationDictionaryCollection();
                return hyphenationDictionaries;
            }
        }
        /// <summary>
        /// The collection of sections in this document.
        /// </summary>
        public SectionCollection Sections
        {
            get { return sections; }
        }
        /// <summary>
        /// The collection of bookmarks in this document.
        /// </summary>
        public BookmarkCollection Bookmarks
        {
            get { return bookmarks; }
        }
        /// <summary>
        /// Contains a collection of comments.
        /// </summary>
        public CommentCollection Comments
        {
            get { return comments; }
        }
        /// <summary>
        /// The collection of styles in this document.
        /// </summary>
        public StyleCollection Styles
        {
            get { return styles; }
        }
        /// <summary>
        /// Contains the document properties of this document.
        /// </summary>
        public DocumentProperties DocumentProperties
        {
            get { return documentProperties; }
        }
        /// <summary>
        /// Contains the options that are associated to the view.
        /// </summary>
        public ViewOptions ViewOptions
        {
            get { return viewOptions; }
            [param: AllowNull]
            set { viewOptions = value ?? new ViewOptions(); }
        }
        /// <summary>
        /// Contains the options that are associated to hyphenation operations.
        /// </summary>
        public HyphenationOptions HyphenationOptions
        {
            get { return hyphenationOptions; }
            [param: AllowNull]
            set { hyphenationOptions = value ?? new HyphenationOptions(); }
        }
        /// <summary>
        /// Contains the options that are associated to revisions.
        /// </summary>
        public RevisionOptions RevisionOptions
        {
            get { return revisionOptions; }
            [param: AllowNull]
            set { revisionOptions = value ?? new RevisionOptions(); }
        }
        /// <summary>
        /// Contains the write protection of this document.
        /// </summary>
        public WriteProtection WriteProtection
        {
            get { return writeProtection; }
            [param: AllowNull]
            set { writeProtection = value ?? new WriteProtection(); }
        }
        /// <summary>
        /// Contains the document protection of this document.
        /// </summary>
        public DocumentProtection Protection
        {
            // The getter creates and assigns protection through the setter on first access, so a
            // lazily made instance is also bound to this document.
            get { return protection ?? (Protection = new DocumentProtection { Document = this }); }
            [param: AllowNull]
            set
            {
                // A non-null value is bound to this document before it is stored; null clears
                // protection so HasProtection turns false.
                if (value != null)
                    value.Document = this;
                protection = value;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasProtection
        {
            get { return protection != null && protection.HasData; }
        }
        /// <summary>
        /// Contains the document settings of this document.
        /// </summary>
        public DocumentSettings Settings
        {
            // The lazily created settings go through the setter, so Parent is always set to this
            // document.
            get { return settings ?? (Settings = new DocumentSettings { Parent = this }); }
            [param: AllowNull]
            set
            {
                if (value != null)
                    value.Parent = this;
                settings = value;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasSettings
        {
            get { return settings != null; }
        }
        /// <summary>
        /// Contains the character formatting (font, color, etc.) that is used for text in paragraphs unless overriden
        /// by settings defined in a paragraph style.
        /// <para>Setting this value sets the formatting for all descendants that have no specific formatting set.</para>
        /// </summary>
        public CharacterFormat DefaultCharacterFormat
        {
            // Each get returns a new wrapper over this document's default format; the data lives
            // in defaultCharacterFormatData.
            get { return new CharacterFormat(this); }
            [param: AllowNull]
            set
            {
                // Null resets to the shared empty format data instead of storing null.
                if (value == null)
                {
                    defaultCharacterFormatData = FormatCache.EmptyCharacterFormatData;
                    return;
                }
                // SetOwner writes the format into the field passed by reference.
                value.SetOwner(this, ref defaultCharacterFormatData);
            }
        }
        /// <summary>
        /// Contains the paragraph formatting (font, color, etc.) that is used as the default formatting
        /// associated with this document unless overriden by settings defined in a paragraph style.
        /// <para>Setting this value sets the formatting for all descendants that have no specific formatting set.</para>
        /// </summary>
        public ParagraphFormat DefaultParagraphFormat
        {
            get { return new ParagraphFormat(this); }
            [param: AllowNull]
            set
            {
                if (value == null)
                {
                    // Null resets to the shared empty paragraph format data instead of storing
                    // null.
                    defaultParagraphFormatData = FormatCache.EmptyParagraphFormatData;
                    return;
                }
                value.SetOwner(this, ref defaultParagraphFormatData);
            }
        }
        public MailMerging.MailMerge MailMerge
        {
            get { return mailMerge ?? (mailMerge = new MailMerging.MailMerge(this)); }
        }
        /// <summary>
        /// A collection of custom XML data part objects in the current document.
        /// </summary>
        public CustomXmlPartCollection CustomXmlParts { get; private set; }
        public VariablesDictionary Variables
        {
            get { return variables ?? (variables = new VariablesDictionary()); }
        }
        /// <summary>
        /// Returns the revisions for this document.
        /// </summary>
        public RevisionCollection Revisions
        {
            get { return revisions ?? (revisions = new RevisionCollection(this)); }
        }
        /// <summary>
        /// Contains a collection of embedded fonts in this document.
        /// </summary>
        public FontInfoCollection EmbeddedFonts
        {
            get { return embeddedFonts ?? (embeddedFonts = new FontInfoCollection()); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasVariables
        {
            get { return variables != null && variables.Count > 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string DefaultLanguage
        {
            get
            {
                // The language of the default paragraph style overrides the document default. Only
                // the first such style is used.
                var language = DefaultCharacterFormat.Language;
                foreach (var style in Styles)
                {
                    if (style.StyleType == StyleType.Paragraph && style.Default)
                    {
                        language = ((ParagraphStyle)style).CharacterFormat.Language;
                        break;
                    }
                }

                // The invariant culture counts as no language and gives null.
                if (language == null || language == CultureInfo.InvariantCulture)
                    return null;
                return language.Name;
            }
            set
            {
                // An empty or unknown name leaves the language unchanged; a known one sets both
                // the document default and the Normal style, which is created if missing.
                var culture = !string.IsNullOrEmpty(value) ? CultureInfoProvider.GetCultureInfo(value) : null;
                if (culture != null)
                {
                    DefaultCharacterFormat.Language = culture;
                    ((ParagraphStyle)Styles.GetOrAdd(StyleTemplateType.Normal)).CharacterFormat.Language = culture;
                }
            }
        }

        internal DocumentExpressionParser ExpressionParser
        {
            get { return expressionParser ?? (expressionParser = new DocumentExpressionParser()); }
        }

        public Vba.VbaProject VbaProject
        {
            // The lazily created project goes through the setter so its modules are bound to this
            // document.
            get { return vbaProject ?? (VbaProject = Vba.VbaProject.Create("VBAProject")); }
            internal set
            {
                // The setter dereferences value, so it must not be null.
                value.Modules.Document = this;
                vbaProject = value;
            }
        }

        /// <summary>
        /// Loads a document from a stream.
        /// <para>Note that the writer is never closed by this method.</para>
        /// </summary>
        /// <param name="stream">A binary stream representing a document file.</param>
        /// <exception cref="System.ArgumentNullException">stream is null</exception>
        /// <exception cref="System.ArgumentException">stream doesn't represent a known document file format.</exception>
        /// <exception cref="RalsaLin.Document.Serialization.DocumentFormatException">There was an error when deserializing specific document formats.</exception>
        public static DocumentModel Load(Stream stream)
        {
            if (stream == null)
                throw new ArgumentNullException("stream");
            // A non-seekable stream is read fully into a seekable one, because format detection
            // has to inspect the content and then rewind before loading.
            if (!stream.CanSeek)
                stream = StreamHelper.ReadAll(stream);
            else
                stream.Position = 0;

            // Detection picks the load options from the stream content itself; null means no known
            // format matched.
            var loadOptions = Internal.FileFormatAnalyzer.DetermineLoadOptions(stream);
            if (loadOptions == null)
                throw new ArgumentException("No document file format was recognized from the stream", "stream");

            return loadOptions.Load(stream, null);
        }

        /// <summary>
        /// Loads a document from a stream.
        /// <para>Note that the writer is never closed by this method.</para>
        /// </summary>
        /// <param name="stream">A binary stream representing a document file.</param>
        /// <param name="options">The load options to use.</param>
        /// <exception cref="System.ArgumentNullException">stream is null -or- options is null</exception>
        /// <exception cref="RalsaLin.Document.Serialization.DocumentFormatException">There was an error when deserializing specific document formats.</exception>
        public static DocumentModel Load(Stream stream, LoadOptions options)
        {
            if (stream == null)
                throw new ArgumentNullException("stream");

            if (options == null)
                throw new ArgumentNullException("options");

            // Rewinding only when possible; a non-seekable stream is passed on as is, so the
            // chosen options must cope with it.
            if (stream.CanSeek)
                stream.Position = 0;
            return options.Load(stream, null);
        }

        /// <summary>
        /// Loads a document from a specific file path.
        /// <para>The document format options depend on the file extension.</para>
        /// </summary>
        /// <param name="path">The path to the document file.</param>
        /// <exception cref="System.ArgumentNullException">path is null</exception>
        public static DocumentModel Load(string path)
        {
            return Load(path, LoadOptions.FromFilePath(path));
        }

        /// <summary>
        /// Loads a document from a specific file path.
        /// </summary>
        /// <param name="path">The path to the document file.</param>
        /// <param name="options">The load options to use.</param>
        /// <exception cref="System.ArgumentNullException">path is null -or- options is null</exception>
        public static DocumentModel Load(string path, LoadOptions options)
        {
            if (path == null)
                throw new ArgumentNullException("path");

            if (options == null)
                throw new ArgumentNullException("options");

            // The options decide whether the opened file stream must be seekable. The stream is
            // disposed after loading, so the loaded document must not keep reading from it.
            using (var stream = StreamHelper.Open(path, options.MustBeSeekableStream))
            {
                var result = options.Load(stream, path);
                // FilePath is recorded only after a successful load.
                result.FilePath = path;
                return result;
            }
        }

        /// <summary>
        /// Saves a document to a stream.
        /// <para>Note that the writer is never closed by this method.</para>
        /// </summary>
        /// <param name="stream">The target stream.</param>
        /// <exception cref="System.ArgumentNullException">stream is null</exception>
        /// <exception cref="System.ArgumentNullException">options is null</exception>
        [ComVisible(false)]
        public void Save(Stream stream, SaveOptions options)
        {
            if (stream == null)
                throw new ArgumentNullException("stream");

            if (options == null)
                throw new ArgumentNullException("options");

            options.Save(this, stream, null);
            // After saving, a seekable stream is rewound to the start so the caller can read the
            // result right away.
            if (stream.CanSeek)
                stream.Position = 0;
        }

        /// <summary>
        /// Saves a document to a specific file path.
        /// </summary>
        /// <param name="path">The target file path.</param>
        /// <param name="options">The options to use when saving.</param>
        /// <exception cref="System.ArgumentNullException">path is null</exception>
        /// <exception cref="System.ArgumentNullException">options is null</exception>
        [ComVisible(false)]
        public void Save(string path, SaveOptions options)
        {
            if (path == null)
                throw new ArgumentNullException("path");

            if (options == null)
                throw new ArgumentNullException("options");

            // If saving is cancelled, the partly written file is deleted and the cancellation is
            // rethrown. Any other exception leaves the file in place.
            try
            {
                using (var writer = new FileStream(path, FileMode.Create))
                {
                    options.Save(this, writer, path);
                }
            }
            catch (OperationCanceledException)
            {
                File.Delete(path);
                throw;
            }
            // FilePath is updated only when saving finished without an exception.
            FilePath = path;
        }

        /// <summary>
        /// Saves a document to a specific file path.
        /// <para>The document format depends on the file extension.</para>
        /// </summary>
        /// <param name="path">The target file path.</param>
        /// <exception cref="System.ArgumentNullException">path is null</exception>
        [ComVisible(true)]
        public void Save(string path)
        {
            if (path == null)
                throw new ArgumentNullException("path");
            Save(path, SaveOptions.FromFilePath(path));
        }

        [ComVisible(false)]
        public void Save(XmlWriter writer, HtmlSaveOptions options)
        {
            if (options == null)
                throw new ArgumentNullException("options");

            options.Save(this, writer);
        }

        [ComVisible(false)]
        public void Save(object httpResponse, string fileName)
        {
            Save(httpResponse, fileName, SaveOptions.FromFilePath(fileName));
        }

        [ComVisible(false)]
        public void Save(object httpResponse, string fileName, SaveOptions options)
        {
            // When options is null, the content type defaults to null and copying to a memory
            // stream is disabled; this Save overload is passed in as the callback that writes the
            // output.
            AspNetHelper.Save(httpResponse, fileName, options, options != null ? options.ContentType : null, options != null ? options.CopyToMemoryStream : false, Save);
        }

        /// <summary>
        /// Creates a new XPS document for printing the option document.
        /// </summary>
        /// <returns>Returns an XPS document that renders the option document.</returns>
        /// <remarks>The caller of this method must dispose the result object after use.</remarks>
        public XpsDocument ConvertToXpsDocument(XpsSaveOptions options)
        {
            // The formatted text object lives only for pagination and conversion here; it is
            // disposed before the result is returned.
            using (var formattedText = new FormattedText())
            {
                return GetPaginator(null, null, formattedText).ConvertToXpsDocument(options);
            }
        }

        /// <summary>
        /// Creates a new image source from which images in a form of XPS documents can be printed.
        /// </summary>
        /// <returns>Returns an image source from which images in a form of an XPS documents can be printed.</returns>
        public ImageSource ConvertToImageSource(ImageSaveOptions options)
        {
            using (var formattedText = new FormattedText())
            {
                return GetPaginator(null, null, formattedText).ConvertToImageSource(options);
            }
        }

        /// <summary>
        /// Prints a document using the default printer.
        /// </summary>
        public void Print()
        {
            Print(null);
        }

        /// <summary>
        /// Prints a document using a specific printer.
        /// </summary>
        /// <param name="printerName">The name of the printer to print to.</param>
        public void Print(string printerName)
        {
            Print(printerName, null);
        }

        /// <summary>
        /// Prints a document using a specific printer.
        /// </summary>
        /// <param name="printerName">The name of the printer to print to.</param>
        /// <param name="options">The options that are used when printing.</param>
        public void Print(string printerName, PrintOptions options)
        {
            using (var formattedText = new FormattedText())
            {
                GetPaginator(null, null, formattedText).Print(printerName, options);
            }
        }

        public DocumentModelPaginator GetPaginator()
        {
            return GetPaginator(null, null);
        }

        public DocumentModelPaginator GetPaginator(PaginatorOptions options)
        {
            return GetPaginator(options, null);
        }

        /// <summary>
        /// Builds the full layout pipeline: a typeface cache, a conversion of the model to render
        /// objects, a renderer with optional hyphenation, formatting, and an optional write-back of
        /// field results.
        /// </summary>
        internal DocumentModelPaginator GetPaginator(PaginatorOptions options, IProgressTracker progressTracker, FormattedText formattedText = null, bool rasterizeVectorPictures = false)
        {
            if (options == null)
                options = new PaginatorOptions();
            // Font selection is routed through FontSettings with this document, so per-document
            // alternative font names and selection hooks apply during layout.
            var typefaceCache = new TypefaceCache(FontSettings.FontsBaseUri, GetAlternativeFontNames, (t, f) => new FontFile(t, f), (fontName, italic, bold, character, font) => FontSettings.OnFontSelection(fontName, italic, bold, character, (FontFile)font, this));
            // List items are computed without replacing the cached listItems field.
            var converter = new DocumentConverter(this, typefaceCache, options, CalculateListItems(false), progressTracker, rasterizeVectorPictures);
            // Automatic hyphenation supplies a dictionary lookup; when it is off, the hyphenator
            // still gets the limits but a null dictionary lookup.
            var renderer = new DocumentRenderer(converter.Convert(), typefaceCache, converter.ImageMaxSizeCache, progressTracker,
                hyphenationOptions != null ? new Hyphenator(hyphenationOptions.AutoHyphenation ? HyphenationDictionaries.GetHyphenationDictionary : null, hyphenationOptions.consecutiveHyphensLimit, hyphenationOptions.hyphenationZone, hyphenationOptions.HyphenateCaps) : null);
            // The field map must be set before Format so the renderer can record numeric fields
            // while laying out.
            if (options.UpdateFields)
                renderer.FormattedFields = new Dictionary<External.Rendering.DocumentObjectModel.Fields.NumericFieldBase, FieldInfos>();
            using (renderer.SetFormattedText(formattedText))
            {
                renderer.Format();
            }
            // After layout, each recorded field gets its result written back into the source Field
            // of the model, so updating fields changes the document itself.
            if (options.UpdateFields)
            {
                foreach (var key in renderer.FormattedFields)
                {
                    ((Field)key.Key.Source).SetResult(key.Key.GetValue(true, key.Value, renderer.FormattedDocument));
                }
            }
            // The converter and renderer are exposed as services so the paginator's consumers can
            // reach them by type.
            var services = new Dictionary<Type, object> { { typeof(DocumentConverter), converter }, { typeof(DocumentRenderer), renderer } };
            return new DocumentModelPaginator(this, renderer, services);
        }

        [Obsolete]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string FileName
        {
            get
            {
                return FilePath == null ? null : Path.GetFileName(FilePath);
            }
        }

        #region Clone

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new DocumentModel(this);
        }

        public DocumentModel Clone(bool cloneDescendants)
        {
            return (DocumentModel)base.Clone(cloneDescendants);
        }

        #endregion

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Sections hold only sections and comments only comments; other collections report no
            // allowed content types.
            if (content == sections)
                yield return ElementType.Section;
            else if (content == comments)
                yield return ElementType.Comment;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            // Only sections are enumerated as content; comments are not included here.
            get { yield return sections; }
        }

        /// <summary>
        /// Imports a document element from another document based on the conditions of another import mapping object.
        /// </summary>
        /// <param name="sourceElement">The document element to import from another document.</param>
        /// <param name="importDescendants">True to import all nested descending elements; otherwise false.</param>
        /// <returns>A document element from the target document (this one).</returns>
        /// <exception cref="ArgumentNullException">sourceElement is null</exception>
        public T Import<T>(T sourceElement, bool importDescendants) where T : Element
        {
            return Import(sourceElement, importDescendants, true);
        }

        public T Import<T>(T sourceElement, bool importDescendants, bool useDestinationStyles) where T : Element
        {
            // No mapping is created when the source is null, already belongs to this document, or
            // is this document; the next overload then throws for null or just clones.
            return Import<T>(sourceElement, importDescendants, sourceElement == null || sourceElement.Document == this || sourceElement == this ? null : new ImportMapping(sourceElement.Document, this, useDestinationStyles));
        }

        /// <summary>
        /// Imports a document element from another document based on the conditions of another import mapping object.
        /// </summary>
        /// <param name="sourceElement">The document element to import from another document.</param>
        /// <param name="importDescendants">True to import all nested descending elements; otherwise false.</param>
        /// <returns>A document element from the target document (this one).</returns>
        /// <exception cref="ArgumentNullException">sourceElement is null</exception>
        /// <exception cref="ArgumentException">importMapping is invalid for the operation.</exception>
        public T Import<T>(T sourceElement, bool importDescendants, ImportMapping importMapping) where T : Element
        {
            if (sourceElement == null)
                throw new ArgumentNullException("sourceElement");

            // An element from this same document is cloned instead of imported.
            if (sourceElement.Document == this)
                return (T)sourceElement.Clone(importDescendants);

            // Importing a whole document targets the mapping's destination if a mapping is given,
            // otherwise a new empty document created from the source; any other element is
            // imported into this document.
            var destinationDocument = sourceElement.ElementType == ElementType.Document ? (importMapping != null ? importMapping.DestinationDocument : (DocumentModel)sourceElement.CreateCloneInstance(null)) : this;
            // A supplied mapping must match both the source element's document and the chosen
            // destination, or the import is rejected.
            if (importMapping != null && (importMapping.SourceDocument != sourceElement.Document || importMapping.DestinationDocument != destinationDocument))
                throw new ArgumentException("Import mapping source or destination document is invalid for the current import operation.", "importMapping");

            return (T)ImportVisitor.Import(sourceElement, importDescendants, importMapping ?? new ImportMapping(sourceElement.Document, destinationDocument, true));
        }

        /// <summary>
        /// Returns the list of list items on the document, including list items in headers and footers but excluding from lists from tables of contents.
        /// </summary>
        public IEnumerable<ListItem> CalculateListItems()
        {
            return CalculateListItems(true);
        }

        /// <summary>
        /// Builds a new list item collection each call; only when cache is true does it replace
        /// listItems.
        /// </summary>
        internal ListItemCollection CalculateListItems(bool cache)
        {
            var items = new ListItemCollection(this);
            if (cache)
                listItems = items;
            return items;
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        #region Interface implementations

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            return RalsaLin.Document.StyleImplementation.CharacterFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get { return defaultCharacterFormatData; }
            // Null is replaced by the shared empty data, so the default format data is never null
            // after this setter.
            set { defaultCharacterFormatData = value ?? FormatCache.EmptyCharacterFormatData; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get { return FormatCache.CharacterFormatDataCache; }
        }

        bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            return RalsaLin.Document.StyleImplementation.ParagraphFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get { return defaultParagraphFormatData; }
            // Null is replaced by the shared empty data, the same as for character formats.
            set { defaultParagraphFormatData = value ?? FormatCache.EmptyParagraphFormatData; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get { return FormatCache.ParagraphFormatDataCache; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        DocumentModel IDocumentOrCollection.Document
        {
            get { return this; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ElementCollection IDocumentOrCollection.Collection
        {
            // The document is the root, so it belongs to no collection.
            get { return null; }
        }

        IDocumentPaginator IDocumentPaginatorSource.GetDocumentPaginator()
        {
            return GetPaginator();
        }

        #endregion
    }
}
