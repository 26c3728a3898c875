/*
 * Wraps a page-tree node dictionary of type Pages or Page as an object, and registers itself as
 * the dictionary's attached object so later lookups return the same wrapper. Resources, MediaBox,
 * CropBox and Rotate are read by walking up the Parent chain until some node has the entry.
 * BleedBox, TrimBox and ArtBox fall back to CropBox, and CropBox falls back to MediaBox. GetArea
 * and GetClip turn the boundary type chosen by the document's viewer preferences into a rectangle
 * clipped to the media box. CloneMembers copies resources, boxes and rotation from another node,
 * and SetInheritedValues copies inherited entries into the node itself before the collection
 * clears its Parent.
 */
using System;
using System.Diagnostics;

using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    internal
    abstract
    class PdfPageObject : PdfObject
    {
        #region Entry info (static)

        /// <summary>
        /// Type values accepted by FromDictionary; a dictionary whose Type is anything else yields
        /// null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfObjectType[] expectedTypes = { PdfObjectType.Pages, PdfObjectType.Page };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ParentEntryInfo = new PdfDictionaryEntryInfo(
            "Parent", PdfValueTypes.Dictionary, 85, PdfVersion.PDF_1_0, PdfValueOptions.Indirect);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo MediaBoxEntryInfo = new PdfDictionaryEntryInfo(
            "MediaBox", PdfValueTypes.Array, 85, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo CropBoxEntryInfo = new PdfDictionaryEntryInfo(
            "CropBox", PdfValueTypes.Array, 85, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo BleedBoxEntryInfo = new PdfDictionaryEntryInfo(
            "BleedBox", PdfValueTypes.Array, 85, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo TrimBoxEntryInfo = new PdfDictionaryEntryInfo(
            "TrimBox", PdfValueTypes.Array, 85, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ArtBoxEntryInfo = new PdfDictionaryEntryInfo(
            "ArtBox", PdfValueTypes.Array, 85, PdfVersion.PDF_1_3, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo RotateEntryInfo = new PdfDictionaryEntryInfo(
            "Rotate", PdfValueTypes.Number, 86, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo ResourcesEntryInfo = new PdfDictionaryEntryInfo(
            "Resources", PdfValueTypes.Dictionary, 85, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        #endregion

        /// <summary>
        /// The constructor sets this dictionary's AttachedObject to the wrapper, so
        /// GetOrCreateAttachedObject on it returns this instance rather than a new one.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private protected readonly PdfDictionary dictionary;
        internal abstract override PdfObjectType Type { get; set; }

        /// <summary>
        /// Number of leaf pages this node contributes; the collection adds or subtracts it from the
        /// parent's count on every insert, replace and remove.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] internal abstract int LeafCount { get; }
        internal abstract PdfPageObject CreateClone();

        internal sealed override PdfBasicCollection Source { get { return dictionary; } }
        internal sealed override PdfDictionary Dictionary { get { return dictionary; } }

        /// <summary>
        /// Reuses the wrapper already attached to the dictionary or creates one of the matching
        /// subclass, and returns null for any other Type.
        /// </summary>
        internal static PdfPageObject FromDictionary(PdfDictionary dictionary)
        {
            switch (dictionary.GetTypeValue(true, true, expectedTypes))
            {
                case PdfObjectType.Pages: return dictionary.GetOrCreateAttachedObject<PdfPages>();
                case PdfObjectType.Page: return dictionary.GetOrCreateAttachedObject<PdfPage>();
            }
            return null;
        }
        private protected PdfPageObject(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        /// <summary>
        /// Each entry is written only when the effective source value differs from this node's, so
        /// values that are already equal or already inherited stay untouched. For a source in
        /// another document, the source dictionary is first mapped to this one in the clone
        /// context, so later GetOrClone calls for it yield this dictionary instead of a new copy.
        /// </summary>
        internal virtual void CloneMembers(PdfPageObject source)
        {
            var document = Document;
            if (document != source.Document)
            {
                document.cloneContext.Set(source.Source, Source);
            }

            // Both reads may come from ancestors; when they resolve to the same object nothing is
            // written.
            var sourceResources = source.Resources;
            if (sourceResources != null && Resources != sourceResources)
            {
                Resources = document == source.Document ?
                    sourceResources.CloneIfNeeded() : // source document may have been changed
                    document.cloneContext.GetOrClone(sourceResources.Source).GetOrCreateAttachedObject<PdfContentResources>();
            }

            // The box is cloned rather than shared, and the setter writes to this node's own
            // dictionary, so a box the source only inherited becomes a local entry here.
            var sourceMediaBox = source.MediaBox;
            if (sourceMediaBox != null && !sourceMediaBox.Equals(MediaBox))
            {
                MediaBox = sourceMediaBox.Clone();
            }

            var sourceCropBox = source.CropBox;
            if (sourceCropBox != null && !sourceCropBox.Equals(CropBox))
            {
                CropBox = sourceCropBox.Clone();
            }

            // Compares effective values, with 0 when absent; e.g. a source rotated 90 under a new
            // parent with no Rotate writes a local 90.
            if (Rotate != source.Rotate)
            {
                Rotate = source.Rotate;
            }
        }

        /// <summary>
        /// Resolved through the dictionary's Root; null while the dictionary has no Root.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument Document { get { return (PdfDocument)dictionary.Root?.AttachedObject; } }

        public PdfPages Parent
        {
            // The setter is private; the collection changes it only through SetParent.
            get { return dictionary.GetValue<PdfDictionary>(ParentEntryInfo)?.GetOrCreateAttachedObject<PdfPages>(); }
            private set { dictionary[ParentEntryInfo] = value != null ? value.Dictionary : null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfContentResources Resources
        {
            // Read through the Parent chain, but the setter touches only this node, so setting
            // null removes the local entry and the inherited value shows again.
            get { return ((PdfDictionary)GetInheritableValue(ResourcesEntryInfo))?.GetOrCreateAttachedObject<PdfContentResources>(); }
            set { dictionary[ResourcesEntryInfo] = value != null ? value.Dictionary.AsSettable(false) : null; }
        }
        public PdfRectangle MediaBox
        {
            get { return ((PdfArray)GetInheritableValue(MediaBoxEntryInfo))?.GetOrCreateAttachedObject<PdfRectangle>(); }
            set { dictionary[MediaBoxEntryInfo] = value != null ? value.Source.AsSettable(false) : null; }
        }
        public void SetMediaBox(double left, double bottom, double right, double top)
        {
            MediaBox = PdfRectangle.Create(left, bottom, right, top);
        }
        public void SetMediaBox(double width, double height) { SetMediaBox(0, 0, width, height); }

        public PdfRectangle CropBox
        {
            // When no node in the chain has a CropBox, MediaBox is returned, so this is null only
            // if MediaBox is also missing.
            get { return ((PdfArray)GetInheritableValue(CropBoxEntryInfo))?.GetOrCreateAttachedObject<PdfRectangle>() ?? MediaBox; }
            [param: System.Diagnostics.CodeAnalysis.AllowNull]
            set { dictionary[CropBoxEntryInfo] = value != null ? value.Source.AsSettable(false) : null; }
        }
        public void SetCropBox(double left, double bottom, double right, double top)
        {
            CropBox = PdfRectangle.Create(left, bottom, right, top);
        }
        public void SetCropBox(double width, double height) { SetCropBox(0, 0, width, height); }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfRectangle BleedBox
        {
            // Unlike CropBox, this box is read only from this node's own entry and never from
            // ancestors before falling back to CropBox.
            get { return ((PdfArray)dictionary[BleedBoxEntryInfo])?.GetOrCreateAttachedObject<PdfRectangle>() ?? CropBox; }
            set { dictionary[BleedBoxEntryInfo] = value != null ? value.Source.AsSettable(false) : null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfRectangle TrimBox
        {
            get { return ((PdfArray)dictionary[TrimBoxEntryInfo])?.GetOrCreateAttachedObject<PdfRectangle>() ?? CropBox; }
            set { dictionary[TrimBoxEntryInfo] = value != null ? value.Source.AsSettable(false) : null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfRectangle ArtBox
        {
            get { return ((PdfArray)dictionary[ArtBoxEntryInfo])?.GetOrCreateAttachedObject<PdfRectangle>() ?? CropBox; }
            set { dictionary[ArtBoxEntryInfo] = value != null ? value.Source.AsSettable(false) : null; }
        }

        /// <summary>
        /// The displayed area for the screen output device.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfRectangle Area { get { return GetArea(PdfOutputDeviceType.Screen); } }

        /// <summary>
        /// Requires the node to belong to a document, since the boundary type comes from its viewer
        /// preferences.
        /// </summary>
        private protected PdfRectangle GetArea(PdfOutputDeviceType outputDevice)
        {
            return GetBox(Document.ViewerPreferences.GetArea(outputDevice));
        }
        private protected PdfRectangle GetClip(PdfOutputDeviceType outputDevice)
        {
            return GetBox(Document.ViewerPreferences.GetClip(outputDevice));
        }
        /// <summary>
        /// Every boundary except the media box is clipped to MediaBox; any other value returns
        /// MediaBox unclipped.
        /// </summary>
        private PdfRectangle GetBox(PdfPageBoundaryType pageBoundaryType)
        {
            switch (pageBoundaryType)
            {
                case PdfPageBoundaryType.CropBox: return IntersectWithMediaBox(CropBox);
                case PdfPageBoundaryType.BleedBox: return IntersectWithMediaBox(BleedBox);
                case PdfPageBoundaryType.TrimBox: return IntersectWithMediaBox(TrimBox);
                case PdfPageBoundaryType.ArtBox: return IntersectWithMediaBox(ArtBox);
                default: return MediaBox;
            }
        }
        /// <summary>
        /// Returns the box itself when it is the media box or lies inside it; otherwise a new
        /// rectangle of the overlap. E.g. box (-10, 0, 600, 800) with media box (0, 0, 595, 842)
        /// gives (0, 0, 595, 800).
        /// </summary>
        private PdfRectangle IntersectWithMediaBox(PdfRectangle box)
        {
            var mediaBox = MediaBox;
            if (box == mediaBox) { return box; }

            if (box.Left >= mediaBox.Left &&
                box.Bottom >= mediaBox.Bottom &&
                box.Right <= mediaBox.Right &&
                box.Top <= mediaBox.Top)
            { return box; }

            return PdfRectangle.Create(
                Math.Max(box.Left, mediaBox.Left),
                Math.Max(box.Bottom, mediaBox.Bottom),
                Math.Min(box.Right, mediaBox.Right),
                Math.Min(box.Top, mediaBox.Top));
        }

        /// <summary>
        /// The getter returns the nearest value up the Parent chain, or 0. The setter accepts any
        /// multiple of 90, including 270, -90 and 450, throws for 45, and always writes a local
        /// entry.
        /// </summary>
        public int Rotate
        {
            get { return ((PdfInteger)GetInheritableValue(RotateEntryInfo))?.Value ?? 0; }
            set
            {
                if (value % 90 != 0) { throw new ArgumentException(Messages.ValueMustBeMultipleOf(90), nameof(value)); }

                dictionary[RotateEntryInfo] = PdfInteger.Create(value);
            }
        }

        internal void SetParent(PdfPages value) { Parent = value; }

        /// <summary>
        /// Both checks go through the Parent chain, so a page under a Pages node that already has
        /// MediaBox and Resources gets no local entries.
        /// </summary>
        internal void SetRequiredValues()
        {
            // PDF_2_0 required
            if (Resources == null) { Resources = PdfContentResources.Create(); }
            if (MediaBox == null) { SetMediaBox(0, 0, 595.32, 841.92); } // A4, 72 DPI, in pt
        }

        /// <summary>
        /// Copies the four inheritable entries into this node when they are missing locally, so the
        /// node keeps the same effective values once its Parent is cleared.
        /// </summary>
        internal void SetInheritedValues()
        {
            SetInheritedValue(ResourcesEntryInfo);
            SetInheritedValue(MediaBoxEntryInfo);
            SetInheritedValue(CropBoxEntryInfo);
            SetInheritedValue(RotateEntryInfo);
        }
        /// <summary>
        /// A local entry is left as is; an inherited direct container is cloned so two dictionaries
        /// do not share it, while a container that is the value of an indirect object is shared as
        /// is.
        /// </summary>
        void SetInheritedValue(PdfDictionaryEntryInfo entryInfo)
        {
            if (dictionary[entryInfo] != null) { return; }

            var value = GetInheritableValue(entryInfo);
            if (value == null) { return; }

            // A container that is not the value of an indirect object is cloned before it is set.
            if (!value.IsValue)
            {
                var container = (PdfBasicContainer)value;
                if (!container.IsValueOfIndirect) { value = container.Clone(true); }
            }
            dictionary[entryInfo] = value;
        }
        /// <summary>
        /// Checks this node, then its Parent, then that node's Parent, and returns the first entry
        /// found; e.g. a page without MediaBox under a Pages with one gets the Pages' array.
        /// Returns null when the chain runs out.
        /// </summary>
        PdfBasicObject GetInheritableValue(PdfDictionaryEntryInfo entryInfo)
        {
            for (var pageObject = this; pageObject != null; pageObject = pageObject.Parent)
            {
                var value = pageObject.dictionary[entryInfo];
                if (value != null) { return value; }
            }
            return null;
        }
    }
}
