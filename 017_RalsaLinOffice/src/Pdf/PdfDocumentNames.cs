/*
 * Wraps the document's names dictionary, obtained through an IPdfDictionaryProvider, and offers
 * each of its optional entries as a typed name tree keyed by PdfString. Each tree is created on
 * first access. It reads and writes its entry through a NamesEntryDictionaryProvider, which looks
 * up the current names dictionary on every call instead of keeping its own copy. Clearing an entry
 * removes its key, and removing the last key also clears the names dictionary in the outer
 * provider. Nested tree classes convert between the stored PDF objects and destinations, forms,
 * pages or plain dictionaries.
 */
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Provider for collections of named objects for quick look-up.
    /// </summary>
    internal sealed class PdfDocumentNames : PdfObject
    {
        #region Fields

        #region Static Fields

        /// <summary>
        /// Each entry info describes one key of the names dictionary: its value is a dictionary, it
        /// is optional, and it carries the PdfVersion given here. The tree providers index the
        /// dictionary with the info itself and remove entries by its Key.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DestsEntryInfo = new PdfDictionaryEntryInfo("Dests", PdfValueTypes.Dictionary, 88U, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo APEntryInfo = new PdfDictionaryEntryInfo("AP", PdfValueTypes.Dictionary, 88U, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo JavaScriptEntryInfo = new PdfDictionaryEntryInfo("JavaScript", PdfValueTypes.Dictionary, 89U, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PagesEntryInfo = new PdfDictionaryEntryInfo("Pages", PdfValueTypes.Dictionary, 89U, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TemplatesEntryInfo = new PdfDictionaryEntryInfo("Templates", PdfValueTypes.Dictionary, 89U, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo IDSEntryInfo = new PdfDictionaryEntryInfo("IDS", PdfValueTypes.Dictionary, 89U, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo URLSEntryInfo = new PdfDictionaryEntryInfo("URLS", PdfValueTypes.Dictionary, 89U, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EmbeddedFilesEntryInfo = new PdfDictionaryEntryInfo("EmbeddedFiles", PdfValueTypes.Dictionary, 89U, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AlternatePresentationsEntryInfo = new PdfDictionaryEntryInfo("AlternatePresentations", PdfValueTypes.Dictionary, 89U, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RenditionsEntryInfo = new PdfDictionaryEntryInfo("Renditions", PdfValueTypes.Dictionary, 89U, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        #endregion

        #region Instance Fields

        /// <summary>
        /// Source of the names dictionary itself. Every property and nested provider reads the
        /// dictionary through it, so a dictionary replaced in the provider is seen on the next read
        /// without reattaching.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfDictionaryProvider dictionaryProvider;
        /// <summary>
        /// Cached trees stay null until the matching property is first read. Pages and Templates
        /// share the PdfPageTree type, and five entries share PdfDictionaryTree.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDestinationTree destinations;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFormTree appearances;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPageTree pages;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPageTree templates;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree javaScript;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree ids;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree urls;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree alternatePresentations;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionaryTree renditions;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEmbeddedFileSpecificationTree embeddedFiles;

        #endregion

        #endregion

        #region Overridden Properties

        #region Instance Properties

        internal override IPdfDictionaryProvider DictionaryProvider => dictionaryProvider;

        /// <summary>
        /// Source and Dictionary return the same object, and both are null while the provider holds
        /// no names dictionary.
        /// </summary>
        internal override PdfBasicCollection Source => dictionaryProvider.Dictionary;

        internal override PdfDictionary Dictionary => dictionaryProvider.Dictionary;

        #endregion

        #endregion

        #region Constructors

        internal PdfDocumentNames(IPdfDictionaryProvider dictionaryProvider)
        {
            // The provider is stored first, and then its dictionary at construction time, which
            // may be null, is handed to AttachProviderDictionary.
            this.dictionaryProvider = dictionaryProvider;
            this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
        }

        #endregion

        #region Properties

        #region Instance Properties

        /// <summary>
        /// Each tree property builds its tree once, with a provider bound to one entry info, and
        /// returns the cached instance afterwards. Because that provider re-reads the entry on
        /// every call, a cached tree still sees an entry that is added or removed later.
        /// </summary>
        internal PdfTree<PdfString, PdfDestination> Destinations => this.destinations ?? (this.destinations = new PdfDestinationTree(new NamesEntryDictionaryProvider(this, DestsEntryInfo)));

        internal PdfTree<PdfString, PdfForm> Appearances => this.appearances ?? (this.appearances = new PdfFormTree(new NamesEntryDictionaryProvider(this, APEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> JavaScript => this.javaScript ?? (this.javaScript = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, JavaScriptEntryInfo)));

        internal PdfTree<PdfString, PdfPage> Pages => this.pages ?? (this.pages = new PdfPageTree(new NamesEntryDictionaryProvider(this, PagesEntryInfo)));

        internal PdfTree<PdfString, PdfPage> Templates => this.templates ?? (this.templates = new PdfPageTree(new NamesEntryDictionaryProvider(this, TemplatesEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> Ids => this.ids ?? (this.ids = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, IDSEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> Urls => this.urls ?? (this.urls = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, URLSEntryInfo)));

        /// <summary>
        /// EmbeddedFiles returns the concrete PdfEmbeddedFileSpecificationTree rather than a
        /// PdfTree view.
        /// </summary>
        internal PdfEmbeddedFileSpecificationTree EmbeddedFiles => this.embeddedFiles ?? (this.embeddedFiles = new PdfEmbeddedFileSpecificationTree(new NamesEntryDictionaryProvider(this, EmbeddedFilesEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> AlternatePresentations => this.alternatePresentations ?? (this.alternatePresentations = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, AlternatePresentationsEntryInfo)));

        internal PdfTree<PdfString, PdfDictionary> Renditions => this.renditions ?? (this.renditions = new PdfDictionaryTree(new NamesEntryDictionaryProvider(this, RenditionsEntryInfo)));

        #endregion

        #endregion

        #region Nested Types

        /// <summary>
        /// Lets a tree treat a single entry of the names dictionary as its own dictionary; it holds
        /// only the owner and the entry info.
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

            public PdfDictionary Dictionary
            {
                // Yields null when the names dictionary is null. Otherwise the entry looked up by
                // its info is cast to PdfDictionary.
                get => (PdfDictionary)this.names.dictionaryProvider.Dictionary?[this.entryInfo];
                set
                {
                    // A non-null value is passed through AsSettable and written under the entry
                    // info in the dictionary returned by GetProviderEditableDictionary.
                    if (value == null)
                    {
                        var namesDictionary = this.names.dictionaryProvider.Dictionary;

                        // Example: if the names dictionary holds only Dests, clearing the Dests
                        // tree removes that key, Count drops to 0, and the outer provider's
                        // dictionary is set to null. If the key was absent, Remove returns false
                        // and nothing else changes, even when the dictionary is already empty.
                        if (namesDictionary != null && namesDictionary.Remove(this.entryInfo.Key) && namesDictionary.Count == 0)
                            this.names.dictionaryProvider.Dictionary = null;
                    }
                    else
                        this.names.GetProviderEditableDictionary()[this.entryInfo] = value.AsSettable();
                }
            }

            public bool CreateStreamDictionary => false;
        }

        /// <summary>
        /// Destination values may be stored as arrays or dictionaries. FromArrayOrDictionary
        /// accepts either, and writing back returns the destination's array field.
        /// </summary>
        private sealed class PdfDestinationTree : PdfTree<PdfString, PdfDestination>
        {
            internal PdfDestinationTree(IPdfDictionaryProvider dictionaryProvider) : base(dictionaryProvider)
            {
            }

            private protected override PdfDestination ConvertValue(PdfBasicObject value) => PdfDestination.FromArrayOrDictionary(value);

            private protected override PdfBasicObject ConvertBackValue(PdfDestination value) => value.array;
        }

        private sealed class PdfFormTree : PdfTree<PdfString, PdfForm>
        {
            internal PdfFormTree(IPdfDictionaryProvider dictionaryProvider) : base(dictionaryProvider)
            {
            }

            /// <summary>
            /// Form entries are stored as streams. Reading casts the value to PdfStream and takes
            /// the PdfForm attached to its dictionary. Writing returns that dictionary's Stream, so
            /// the stored object stays a stream.
            /// </summary>
            private protected override PdfForm ConvertValue(PdfBasicObject value) => ((PdfStream)value).Dictionary.GetOrCreateAttachedObject<PdfForm>();

            private protected override PdfBasicObject ConvertBackValue(PdfForm value) => value.Dictionary.Stream;
        }

        private sealed class PdfPageTree : PdfTree<PdfString, PdfPage>
        {
            internal PdfPageTree(IPdfDictionaryProvider dictionaryProvider) : base(dictionaryProvider)
            {
            }

            /// <summary>
            /// Page entries are page dictionaries. The PdfPage comes from the dictionary's attached
            /// object, and writing stores the dictionary again.
            /// </summary>
            private protected override PdfPage ConvertValue(PdfBasicObject value) => ((PdfDictionary)value).GetOrCreateAttachedObject<PdfPage>();

            private protected override PdfBasicObject ConvertBackValue(PdfPage value) => value.Dictionary;
        }

        private sealed class PdfDictionaryTree : PdfTree<PdfString, PdfDictionary>
        {
            internal PdfDictionaryTree(IPdfDictionaryProvider dictionaryProvider) : base(dictionaryProvider)
            {
            }

            /// <summary>
            /// No conversion takes place: values are cast to PdfDictionary on read and stored
            /// unchanged on write, so a value that is not a dictionary fails the cast.
            /// </summary>
            private protected override PdfDictionary ConvertValue(PdfBasicObject value) => (PdfDictionary)value;

            private protected override PdfBasicObject ConvertBackValue(PdfDictionary value) => value;
        }

        #endregion
    }
}
