/*
 * Gives typed access to a document-level names dictionary whose entries each hold the root of a
 * name tree keyed by strings. Each tree property is created on first use and cached, and it
 * reaches its root through a NamesEntryDictionaryProvider bound to one key. That provider goes
 * through the outer provider on every access, so it sees the current outer dictionary. Setting a
 * root writes the entry and creates the outer dictionary if needed; clearing one removes the entry
 * and drops the outer dictionary once it is empty. Nested tree classes convert stored PDF objects
 * to typed values and back: destinations, forms held in streams, pages, or plain dictionaries.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal sealed class PdfDocumentNames : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfDictionaryProvider dictionaryProvider;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDestinationTree? destinations;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFormTree? appearances;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPageTree? pages;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPageTree? templates;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree? javaScript;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree? ids;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree? urls;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree? alternatePresentations;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree? renditions;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEmbeddedFileSpecificationTree? embeddedFiles;

        internal override IPdfDictionaryProvider DictionaryProvider => this.dictionaryProvider;

        /// <summary>
        /// Both members assume the provider currently holds a dictionary.
        /// </summary>
        internal override PdfBasicCollection Source => this.dictionaryProvider.Dictionary!;

        internal override PdfDictionary Dictionary => this.dictionaryProvider.Dictionary!;

        internal PdfDocumentNames(IPdfDictionaryProvider dictionaryProvider)
        {
            this.dictionaryProvider = dictionaryProvider;
            // The constructor needs an existing dictionary to attach to.
            this.AttachProviderDictionary(this.dictionaryProvider.Dictionary!);
        }

        /// <summary>
        /// Each tree property builds its tree once and caches it, so repeated calls return the same
        /// instance; for example, Destinations always works on the Dests entry.
        /// </summary>
        internal PdfTree<PdfString, PdfDestination> Destinations => this.destinations ?? (this.destinations = new PdfDestinationTree(new NamesEntryDictionaryProvider(this, DestsEntryInfo)));

        internal PdfTree<PdfString, PdfForm> Appearances => this.appearances ?? (this.appearances = new PdfFormTree(new NamesEntryDictionaryProvider(this, APEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> JavaScript => this.javaScript ?? (this.javaScript = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, JavaScriptEntryInfo)));

        /// <summary>
        /// Pages and Templates share the page tree type and differ only in the key they read.
        /// </summary>
        internal PdfTree<PdfString, PdfPage> Pages => this.pages ?? (this.pages = new PdfPageTree(new NamesEntryDictionaryProvider(this, PagesEntryInfo)));

        internal PdfTree<PdfString, PdfPage> Templates => this.templates ?? (this.templates = new PdfPageTree(new NamesEntryDictionaryProvider(this, TemplatesEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> Ids => this.ids ?? (this.ids = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, IDSEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> Urls => this.urls ?? (this.urls = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, URLSEntryInfo)));

        /// <summary>
        /// Unlike the other properties, this returns the concrete tree type rather than the generic
        /// base.
        /// </summary>
        internal PdfEmbeddedFileSpecificationTree EmbeddedFiles => this.embeddedFiles ?? (this.embeddedFiles = new PdfEmbeddedFileSpecificationTree(new NamesEntryDictionaryProvider(this, EmbeddedFilesEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> AlternatePresentations => this.alternatePresentations ?? (this.alternatePresentations = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, AlternatePresentationsEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> Renditions => this.renditions ?? (this.renditions = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, RenditionsEntryInfo)));

        /// <summary>
        /// Each entry info gives a key, the expected dictionary type, a version and the Optional
        /// flag; a missing key just means that tree has no root yet.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DestsEntryInfo = new("Dests", PdfValueTypes.Dictionary, (PdfConformance)88, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo APEntryInfo = new("AP", PdfValueTypes.Dictionary, (PdfConformance)88, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo JavaScriptEntryInfo = new("JavaScript", PdfValueTypes.Dictionary, (PdfConformance)89, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PagesEntryInfo = new("Pages", PdfValueTypes.Dictionary, (PdfConformance)89, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TemplatesEntryInfo = new("Templates", PdfValueTypes.Dictionary, (PdfConformance)89, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo IDSEntryInfo = new("IDS", PdfValueTypes.Dictionary, (PdfConformance)89, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo URLSEntryInfo = new("URLS", PdfValueTypes.Dictionary, (PdfConformance)89, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EmbeddedFilesEntryInfo = new("EmbeddedFiles", PdfValueTypes.Dictionary, (PdfConformance)89, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AlternatePresentationsEntryInfo = new("AlternatePresentations", PdfValueTypes.Dictionary, (PdfConformance)89, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RenditionsEntryInfo = new("Renditions", PdfValueTypes.Dictionary, (PdfConformance)89, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        /// <summary>
        /// Reads and writes one entry of the outer names dictionary as the root of a single tree.
        /// </summary>
        private sealed class NamesEntryDictionaryProvider : IPdfDictionaryProvider
        {
            private readonly PdfDocumentNames names;
            private readonly PdfDictionaryEntryInfo entryInfo;

            internal NamesEntryDictionaryProvider(PdfDocumentNames names, PdfDictionaryEntryInfo entryInfo)
            {
                this.names = names;
                this.entryInfo = entryInfo;
            }

            public PdfDictionary? Dictionary
            {
                get
                {
                    // Returns null when the outer dictionary or the entry is missing; an entry
                    // holding something other than a dictionary fails the cast.
                    return (PdfDictionary?)this.names.dictionaryProvider.Dictionary?[this.entryInfo];
                }
                set
                {
                    if (value is null)
                    {
                        if (this.names.dictionaryProvider.Dictionary is PdfDictionary dictionary)
                        {
                            // If the key was absent, Remove returns false and nothing else
                            // happens, so an outer dictionary that was already empty is not
                            // discarded by this path.
                            if (dictionary.Remove(this.entryInfo.Key))
                            {
                                // A Names dictionary is redundant if all its values are null,
                                // so get rid of it if the removal emptied it out.
                                if (dictionary.Count == 0)
                                {
                                    // For example, when Dests is the only entry and its root is
                                    // cleared, Count drops to 0 and the outer provider is set to
                                    // null.
                                    this.names.dictionaryProvider.Dictionary = null;
                                }
                            }
                        }
                    }
                    else
                    {
                        // GetProviderEditableDictionary creates the outer dictionary when needed,
                        // so setting the first tree root also creates the names dictionary.
                        this.names.GetProviderEditableDictionary()[this.entryInfo] = value.AsSettable(false);
                    }
                }
            }

            /// <summary>
            /// Tree roots are plain dictionaries, never stream dictionaries.
            /// </summary>
            public bool CreateStreamDictionary => false;
        }

        private sealed class PdfDestinationTree : PdfTree<PdfString, PdfDestination>
        {
            internal PdfDestinationTree(IPdfDictionaryProvider dictionaryProvider)
                : base(dictionaryProvider)
            {
            }

            private protected override PdfDestination ConvertValue(PdfBasicObject value)
            {
                // The null-forgiving operator assumes every stored value is a valid array or
                // dictionary destination.
                return PdfDestination.FromArrayOrDictionary(value)!;
            }

            private protected override PdfBasicObject ConvertBackValue(PdfDestination value)
            {
                // Writes back the destination's array form.
                return value.array;
            }
        }

        private sealed class PdfFormTree : PdfTree<PdfString, PdfForm>
        {
            internal PdfFormTree(IPdfDictionaryProvider dictionaryProvider)
                : base(dictionaryProvider)
            {
            }

            private protected override PdfForm ConvertValue(PdfBasicObject value)
            {
                // Forms are stored as streams; the form wrapper hangs on the stream's dictionary
                // and is reused through GetOrCreateAttachedObject.
                return ((PdfStream)value).Dictionary.GetOrCreateAttachedObject<PdfForm>();
            }

            private protected override PdfBasicObject ConvertBackValue(PdfForm value)
            {
                // Converts back to the stream that owns the form dictionary, the same shape
                // ConvertValue reads.
                return value.Dictionary.Stream!;
            }
        }

        private sealed class PdfPageTree : PdfTree<PdfString, PdfPage>
        {
            internal PdfPageTree(IPdfDictionaryProvider dictionaryProvider)
                : base(dictionaryProvider)
            {
            }

            private protected override PdfPage ConvertValue(PdfBasicObject value)
            {
                // The page wrapper is attached to the stored dictionary, so the same page object
                // is returned on later reads.
                return ((PdfDictionary)value).GetOrCreateAttachedObject<PdfPage>();
            }

            private protected override PdfBasicObject ConvertBackValue(PdfPage value)
            {
                return value.Dictionary;
            }
        }

        private sealed class PdfDictionaryTree : PdfTree<PdfString, PdfDictionary>
        {
            internal PdfDictionaryTree(IPdfDictionaryProvider dictionaryProvider)
                : base(dictionaryProvider)
            {
            }

            private protected override PdfDictionary ConvertValue(PdfBasicObject value)
            {
                // Values are stored and returned as the same dictionary, with no conversion either
                // way.
                return (PdfDictionary)value;
            }

            private protected override PdfBasicObject ConvertBackValue(PdfDictionary value)
            {
                return value;
            }
        }
    }
}
