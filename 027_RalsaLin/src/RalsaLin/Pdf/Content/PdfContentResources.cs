/*
 * Wraps a content resources dictionary and exposes each resource category as a typed collection
 * created on first use, each taking this object as its provider. The static constructor defines
 * the entry descriptions for the category keys and registers a factory that wraps a dictionary in
 * this class, and the constructor links dictionary and wrapper both ways. Beyond access, the class
 * supports cloning before edits (CloneIfNeeded, CloneChildrenToDirect), copying resources that are
 * missing here from another resources object (Merge), and resetting the names recorded on
 * resources (ClearResourceKeys).
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    sealed class PdfContentResources : PdfObject, IPdfContentResourcesProvider
    {
        /// <summary>
        /// Each description gives a category key, its value type and the version it needs: Shading
        /// 1.3, Properties 1.2, the rest 1.0; all are optional, and ProcSet holds an array rather
        /// than a dictionary.
        /// </summary>
        static PdfContentResources()
        {
            ExtGStateEntryInfo
                = new PdfDictionaryEntryInfo(
                    "ExtGState",
                    PdfValueTypes.Dictionary,
                    91,
                    PdfVersion.PDF_1_0,
                    PdfValueOptions.Optional);
            ColorSpaceEntryInfo
                = new PdfDictionaryEntryInfo(
                    "ColorSpace",
                    PdfValueTypes.Dictionary,
                    91,
                    PdfVersion.PDF_1_0,
                    PdfValueOptions.Optional);
            PatternEntryInfo
                = new PdfDictionaryEntryInfo(
                    "Pattern",
                    PdfValueTypes.Dictionary,
                    91,
                    PdfVersion.PDF_1_0,
                    PdfValueOptions.Optional);
            ShadingEntryInfo
                = new PdfDictionaryEntryInfo(
                    "Shading",
                    PdfValueTypes.Dictionary,
                    91,
                    PdfVersion.PDF_1_3,
                    PdfValueOptions.Optional);
            XObjectEntryInfo
                = new PdfDictionaryEntryInfo(
                    "XObject",
                    PdfValueTypes.Dictionary,
                    91,
                    PdfVersion.PDF_1_0,
                    PdfValueOptions.Optional);
            FontEntryInfo
                = new PdfDictionaryEntryInfo(
                    "Font",
                    PdfValueTypes.Dictionary,
                    91,
                    PdfVersion.PDF_1_0,
                    PdfValueOptions.Optional);
            ProcSetEntryInfo
                = new PdfDictionaryEntryInfo(
                    "ProcSet",
                    PdfValueTypes.Array,
                    91,
                    PdfVersion.PDF_1_0,
                    PdfValueOptions.Optional);
            PropertiesEntryInfo
                = new PdfDictionaryEntryInfo(
                    "Properties",
                    PdfValueTypes.Dictionary,
                    92,
                    PdfVersion.PDF_1_2,
                    PdfValueOptions.Optional);

            // Lets a bare dictionary obtain a PdfContentResources as its attached object by
            // wrapping it in a new instance.
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(
                    dictionary => new PdfContentResources(dictionary)));
        }

        /// <summary>
        /// Initialize runs only on this path for a new empty dictionary, not when the factory wraps
        /// an existing one.
        /// </summary>
        internal static PdfContentResources Create()
        {
            var result = new PdfContentResources(PdfDictionary.Create());
            result.Initialize();
            return result;
        }

        private PdfContentResources(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Links the dictionary back to this wrapper, so code holding only the dictionary can
            // reach it.
            this.dictionary.AttachedObject = this;
        }

        /// <summary>
        /// Cached after first access; each collection reads and writes only its own category entry
        /// of this dictionary.
        /// </summary>
        public PdfGraphicsStateResourceDictionary GraphicsStates
            => graphicsStates ?? (graphicsStates = new PdfGraphicsStateResourceDictionary(this));

        public PdfColorSpaceResourceDictionary ColorSpaces
            => colorSpaces ?? (colorSpaces = new PdfColorSpaceResourceDictionary(this));

        public PdfPatternResourceDictionary Patterns
            => patterns ?? (patterns = new PdfPatternResourceDictionary(this));

        public PdfShadingResourceDictionary Shadings
            => shadings ?? (shadings = new PdfShadingResourceDictionary(this));

        public PdfExternalObjectResourceDictionary ExternalObjects
            => externalObjects ?? (externalObjects = new PdfExternalObjectResourceDictionary(this));

        public PdfBasicFontResourceDictionary Fonts
            => fonts ?? (fonts = new PdfBasicFontResourceDictionary(this));

        public PdfContentMarkPropertiesResourceDictionary ContentMarkProperties
            => contentMarkProperties ?? (contentMarkProperties = new PdfContentMarkPropertiesResourceDictionary(this));

        /// <summary>
        /// Yields 0 when GetValue finds no dictionary for the category.
        /// </summary>
        private int GetCount(PdfDictionaryEntryInfo entryInfo)
            => dictionary.GetValue<PdfDictionary>(entryInfo)?.Count ?? 0;

        public void Clear() => dictionary.Clear();

        internal void ClearResourceKeys()
        {
            // Only categories with entries are visited, so resetting keys creates no collection
            // objects for empty or missing categories.
            if (GetCount(ExtGStateEntryInfo) > 0)
                this.GraphicsStates.ClearResourceKeys();
            if (GetCount(ColorSpaceEntryInfo) > 0)
                this.ColorSpaces.ClearResourceKeys();
            if (GetCount(PatternEntryInfo) > 0)
                this.Patterns.ClearResourceKeys();
            if (GetCount(ShadingEntryInfo) > 0)
                this.Shadings.ClearResourceKeys();
            if (GetCount(XObjectEntryInfo) > 0)
                this.ExternalObjects.ClearResourceKeys();
            if (GetCount(FontEntryInfo) > 0)
                this.Fonts.ClearResourceKeys();
            if (GetCount(PropertiesEntryInfo) > 0)
                this.ContentMarkProperties.ClearResourceKeys();
        }

        /// <summary>
        /// A dictionary that is the value of an indirect object is returned as is; otherwise the
        /// copy from Clone(true) is used and its attached resources object returned.
        /// </summary>
        internal PdfContentResources CloneIfNeeded()
            => dictionary.IsValueOfIndirect ?
                this :
                dictionary.Clone(true).GetOrCreateAttachedObject<PdfContentResources>();

        /// <summary>
        /// Copies categories and resources from source without overwriting. Example: if both hold
        /// Font F1 and source also holds F2, only F2 is added. A category missing here is created
        /// sized to the source's count; one present here but not a dictionary is skipped. Container
        /// values go through cloneContext.GetOrClone, other values are added as they are.
        /// </summary>
        internal void Merge(PdfContentResources source, PdfCloneContext cloneContext)
        {
            var sourceDictionary = source.Dictionary;
            var dictionary = this.Dictionary;
            foreach (var categoryEntry in sourceDictionary)
            {
                // Source entries whose value is not a dictionary, such as ProcSet's array, are
                // ignored.
                if (categoryEntry.Value.Direct is PdfDictionary sourceCategoryDictionaryBasic)
                {
                    PdfDictionary categoryDictionary;
                    if (dictionary.TryGetValue(categoryEntry.Key, out PdfBasicObject categoryDictionaryBasic))
                        categoryDictionary = categoryDictionaryBasic.Direct as PdfDictionary;
                    else
                        dictionary.Add(categoryEntry.Key, categoryDictionary = PdfDictionary.Create(sourceCategoryDictionaryBasic.Count));
                    if (categoryDictionary != null)
                    {
                        foreach (var resourceEntry in sourceCategoryDictionaryBasic)
                        {
                            if (!categoryDictionary.ContainsKey(resourceEntry.Key))
                                categoryDictionary.Add(resourceEntry.Key, resourceEntry.Value.IsContainer ? cloneContext.GetOrClone((PdfBasicContainer)resourceEntry.Value) : resourceEntry.Value);
                        }
                    }
                }
            }
        }

        internal bool IsValueOfIndirectOrHasIndirectChild()
            => dictionary.IsValueOfIndirect || dictionary.HasIndirectChild();

        /// <summary>
        /// For a dictionary that is the value of an indirect object, its children are cloned into a
        /// new direct dictionary wrapped without Initialize, returning true; otherwise this
        /// dictionary's own CloneChildrenToDirect runs with a null target and false is returned
        /// with a null clone.
        /// </summary>
        internal bool CloneChildrenToDirect(out PdfContentResources clone)
        {
            if (dictionary.IsValueOfIndirect)
            {
                var directDictionary = PdfDictionary.Create(dictionary.Count);
                dictionary.CloneChildrenToDirect(directDictionary);
                clone = new PdfContentResources(directDictionary);
                return true;
            }
            else
            {
                dictionary.CloneChildrenToDirect(null);
                clone = null;
                return false;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArray ProcSetEntry
        {
            get => dictionary.GetValue<PdfArray>(ProcSetEntryInfo);
            set => dictionary[ProcSetEntryInfo] = value;
        }

        internal override PdfBasicCollection Source => dictionary;

        internal override PdfDictionary Dictionary => dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument Document => (PdfDocument)Source.Root?.AttachedObject;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentResources IPdfContentResourcesProvider.Resources => this;

        /// <summary>
        /// Fixed for this wrapper's lifetime; each category collection reaches its entry through a
        /// provider built on this object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfDictionary dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfGraphicsStateResourceDictionary graphicsStates;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfColorSpaceResourceDictionary colorSpaces;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfPatternResourceDictionary patterns;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfShadingResourceDictionary shadings;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfExternalObjectResourceDictionary externalObjects;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicFontResourceDictionary fonts;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfContentMarkPropertiesResourceDictionary contentMarkProperties;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ExtGStateEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ColorSpaceEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo PatternEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ShadingEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo XObjectEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo FontEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ProcSetEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo PropertiesEntryInfo;
    }
}
