/*
 * Wraps a content resources dictionary and hands out one typed collection per resource category.
 * Each collection is created on first access and bound to this object. The static constructor
 * registers a factory so a bare PdfDictionary can produce its attached PdfContentResources, and
 * the private constructor links the wrapper and dictionary to each other. Beyond these accessors
 * it resets generated names across all categories and merges another object's entries without
 * overwriting existing names. It also yields a separate copy when the dictionary belongs to an
 * indirect object.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System.Diagnostics;

    using Objects;

    internal sealed class PdfContentResources : PdfObject, IPdfContentResourcesProvider
    {
        /// <summary>
        /// Entry descriptions for the category keys. All are optional and all expect a dictionary
        /// except ProcSet, which expects an array; Shading and Properties carry later versions than
        /// the rest.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ExtGStateEntryInfo = new PdfDictionaryEntryInfo("ExtGState", PdfValueTypes.Dictionary, 91, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ColorSpaceEntryInfo = new PdfDictionaryEntryInfo("ColorSpace", PdfValueTypes.Dictionary, 91, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo PatternEntryInfo = new PdfDictionaryEntryInfo("Pattern", PdfValueTypes.Dictionary, 91, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ShadingEntryInfo = new PdfDictionaryEntryInfo("Shading", PdfValueTypes.Dictionary, 91, PdfVersion.PDF_1_3, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo XObjectEntryInfo = new PdfDictionaryEntryInfo("XObject", PdfValueTypes.Dictionary, 91, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo FontEntryInfo = new PdfDictionaryEntryInfo("Font", PdfValueTypes.Dictionary, 91, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ProcSetEntryInfo = new PdfDictionaryEntryInfo("ProcSet", PdfValueTypes.Array, 91, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo PropertiesEntryInfo = new PdfDictionaryEntryInfo("Properties", PdfValueTypes.Dictionary, 92, PdfVersion.PDF_1_2, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        /// <summary>
        /// These category collections start null and are filled in by their properties on first
        /// use.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfGraphicsStateResourceDictionary graphicsStates;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorSpaceResourceDictionary colorSpaces;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPatternResourceDictionary patterns;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfShadingResourceDictionary shadings;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfExternalObjectResourceDictionary externalObjects;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicFontResourceDictionary fonts;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfContentMarkPropertiesResourceDictionary contentMarkProperties;

        internal override PdfBasicCollection Source => this.dictionary;

        internal override PdfDictionary Dictionary => this.dictionary;

        internal static PdfContentResources Create()
        {
            // Builds the wrapper over a new empty dictionary and then calls Initialize before
            // returning it.
            var result = new PdfContentResources(PdfDictionary.Create());
            result.Initialize();
            return result;
        }

        static PdfContentResources()
        {
            // Registers the factory that builds a wrapper around an existing dictionary, so
            // dictionaries read from a file can be given a PdfContentResources.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfContentResources(dictionary)));
        }

        private PdfContentResources(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Links the dictionary back to this wrapper as its attached object.
            this.dictionary.AttachedObject = this;
        }

        /// <summary>
        /// Returns the cached collection, creating it on the first call; later calls return the
        /// same instance.
        /// </summary>
        public PdfGraphicsStateResourceDictionary GraphicsStates => this.graphicsStates ?? (this.graphicsStates = new PdfGraphicsStateResourceDictionary(this));

        public PdfColorSpaceResourceDictionary ColorSpaces => this.colorSpaces ?? (this.colorSpaces = new PdfColorSpaceResourceDictionary(this));

        public PdfPatternResourceDictionary Patterns => this.patterns ?? (this.patterns = new PdfPatternResourceDictionary(this));

        public PdfShadingResourceDictionary Shadings => this.shadings ?? (this.shadings = new PdfShadingResourceDictionary(this));

        public PdfExternalObjectResourceDictionary ExternalObjects => this.externalObjects ?? (this.externalObjects = new PdfExternalObjectResourceDictionary(this));

        public PdfBasicFontResourceDictionary Fonts => this.fonts ?? (this.fonts = new PdfBasicFontResourceDictionary(this));

        public PdfContentMarkPropertiesResourceDictionary ContentMarkProperties => this.contentMarkProperties ?? (this.contentMarkProperties = new PdfContentMarkPropertiesResourceDictionary(this));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArray ProcSetEntry
        {
            get => this.dictionary.GetValue<PdfArray>(ProcSetEntryInfo);
            set => this.dictionary[ProcSetEntryInfo] = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument Document => (PdfDocument)this.Source.Root?.AttachedObject;

        /// <summary>
        /// Returns 0 when the category entry is absent or not a dictionary.
        /// </summary>
        private int GetCount(PdfDictionaryEntryInfo entryInfo) => this.dictionary.GetValue<PdfDictionary>(entryInfo)?.Count ?? 0;

        public void Clear() => this.dictionary.Clear();

        internal void ClearResourceKeys()
        {
            // Checking the count first means only categories with entries have their collection
            // objects created by the accessor.
            if (this.GetCount(ExtGStateEntryInfo) > 0) this.GraphicsStates.ClearResourceKeys();
            if (this.GetCount(ColorSpaceEntryInfo) > 0) this.ColorSpaces.ClearResourceKeys();
            if (this.GetCount(PatternEntryInfo) > 0) this.Patterns.ClearResourceKeys();
            if (this.GetCount(ShadingEntryInfo) > 0) this.Shadings.ClearResourceKeys();
            if (this.GetCount(XObjectEntryInfo) > 0) this.ExternalObjects.ClearResourceKeys();
            if (this.GetCount(FontEntryInfo) > 0) this.Fonts.ClearResourceKeys();
            if (this.GetCount(PropertiesEntryInfo) > 0) this.ContentMarkProperties.ClearResourceKeys();
        }

        /// <summary>
        /// Returns this when the dictionary is the value of an indirect object. Otherwise it
        /// returns the attached wrapper of a Clone(true) copy.
        /// </summary>
        internal PdfContentResources CloneIfNeeded() => this.dictionary.IsValueOfIndirect ? this : this.dictionary.Clone(true).GetOrCreateAttachedObject<PdfContentResources>();

        /// <summary>
        /// Copies entries category by category from source. Category values that are not
        /// dictionaries in source are skipped. A missing category is created, but one present in
        /// the target as a non-dictionary is skipped. Existing names are never overwritten.
        /// Example: target Font holds F1 and source Font holds F1 and F2, so only F2 is added.
        /// </summary>
        internal void Merge(PdfContentResources source, PdfCloneContext cloneContext)
        {
            var values = this.Dictionary;
            foreach (var resource in source.Dictionary)
            {
                if (!(resource.Value.Direct is PdfDictionary sourceDictionary)) continue;
                PdfDictionary target;
                if (values.TryGetValue(resource.Key, out var value)) target = value.Direct as PdfDictionary;
                else values.Add(resource.Key, target = PdfDictionary.Create(sourceDictionary.Count));
                if (target == null) continue;
                foreach (var entry in sourceDictionary)
                {
                    // Container values go through cloneContext.GetOrClone, while other values are
                    // added as they are.
                    if (!target.ContainsKey(entry.Key)) target.Add(entry.Key, entry.Value.IsContainer ? cloneContext.GetOrClone((PdfBasicContainer)entry.Value) : entry.Value);
                }
            }
        }

        internal bool IsValueOfIndirectOrHasIndirectChild() => this.dictionary.IsValueOfIndirect || this.dictionary.HasIndirectChild();

        /// <summary>
        /// When the dictionary is the value of an indirect object, its children are cloned into a
        /// new direct dictionary, wrapped in clone, and true is returned. Otherwise the children
        /// are converted in place, clone is null and false is returned.
        /// </summary>
        internal bool CloneChildrenToDirect(out PdfContentResources clone)
        {
            if (this.dictionary.IsValueOfIndirect)
            {
                var cloneDictionary = PdfDictionary.Create(this.dictionary.Count);
                this.dictionary.CloneChildrenToDirect(cloneDictionary);
                clone = new PdfContentResources(cloneDictionary);
                return true;
            }
            else
            {
                this.dictionary.CloneChildrenToDirect(null);
                clone = null;
                return false;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentResourcesProvider.Resources => this;
    }
}
