/*
 * Wraps one PDF annotation dictionary in a typed object and keeps all of its state in that
 * dictionary, apart from a cached associated-file collection. The constructor links the dictionary
 * back to its wrapper, so FromDictionary can return the existing wrapper or build the right
 * subclass from the Subtype entry. The bounds, page, contents and flag properties read and write
 * the dictionary on every access. The Hidden, NoView and Print flags are combined by HiddenCore
 * and PrintCore, and IsVisible uses them together with the bounds and appearance to decide whether
 * an annotation is drawn on a given device.
 */
using System;
using System.Diagnostics;

using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations
{
    abstract class PdfAnnotation : PdfObject
    {
        /// <summary>
        /// These descriptors give each key its value type, minimum PDF version and options; the
        /// accessors below index the dictionary with them instead of raw key strings.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo RectEntryInfo = new PdfDictionaryEntryInfo("Rect", PdfValueTypes.Array, PdfAdobeDevExt.LE3, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo ContentsEntryInfo = new PdfDictionaryEntryInfo("Contents", PdfValueTypes.String, PdfAdobeDevExt.LE3, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo PEntryInfo = new PdfDictionaryEntryInfo("P", PdfValueTypes.Dictionary, PdfAdobeDevExt.LE3, PdfVersion.PDF_1_3, PdfValueOptions.Indirect);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo("F", PdfValueTypes.Number, PdfAdobeDevExt.LE3, PdfVersion.PDF_1_1, PdfValueOptions.Optional);

        /// <summary>
        /// The one dictionary that Source and Dictionary both expose; every property except
        /// AssociatedFiles is stored here.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;

        public abstract PdfAnnotationType AnnotationType { get; }

        private protected abstract void Initialize(PdfRectangle bounds);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract PdfAppearance AppearanceCore { get; }

        internal abstract PdfAnnotation CreateClone(PdfRectangle bounds);

        sealed internal override PdfBasicCollection Source { get { return this.dictionary; } }
        sealed internal override PdfDictionary Dictionary { get { return this.dictionary; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument Document { get { return (PdfDocument)this.dictionary.Root?.AttachedObject; } }

        /// <summary>
        /// If the dictionary already has an attached object, it is returned through an "as" cast,
        /// so a dictionary bound to a non-annotation wrapper yields null. Square and Circle share
        /// one class, widgets are built by PdfField.CreateField, and any unmatched subtype becomes
        /// PdfUknownAnnotation.
        /// </summary>
        internal static PdfAnnotation FromDictionary(PdfDictionary dictionary)
        {
            if (dictionary.AttachedObject != null)
                return dictionary.AttachedObject as PdfAnnotation;

            switch (GetAnnotationType(dictionary))
            {
                case PdfAnnotationType.Text: return dictionary.GetOrCreateAttachedObject<PdfStickyNoteAnnotation>();
                case PdfAnnotationType.Link: return dictionary.GetOrCreateAttachedObject<PdfLinkAnnotation>();
                case PdfAnnotationType.FreeText: return dictionary.GetOrCreateAttachedObject<PdfFreeTextAnnotation>();
                case PdfAnnotationType.Square:
                case PdfAnnotationType.Circle: return dictionary.GetOrCreateAttachedObject<PdfSquareCircleAnnotation>();
                case PdfAnnotationType.Stamp: return dictionary.GetOrCreateAttachedObject<PdfStampAnnotation>();
                case PdfAnnotationType.FileAttachment: return dictionary.GetOrCreateAttachedObject<PdfFileAttachmentAnnotation>();
                case PdfAnnotationType.Sound: return dictionary.GetOrCreateAttachedObject<PdfSoundAnnotation>();
                case PdfAnnotationType.Widget: return PdfField.CreateField(dictionary);
                default: return dictionary.GetOrCreateAttachedObject<PdfUknownAnnotation>();
            }
        }

        /// <summary>
        /// Setting AttachedObject here is what lets FromDictionary find this wrapper again instead
        /// of building a second one for the same dictionary.
        /// </summary>
        private protected PdfAnnotation(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        private protected void SetAnnotationType(PdfAnnotationType value)
        {
            this.dictionary[PdfDictionary.SubtypeEntryInfo] = PdfEnum.GetName(value);
        }

        internal static PdfAnnotationType GetAnnotationType(PdfDictionary dictionary)
        {
            // GetValueOrDefault turns a null result from GetEnum into the enum's default value.
            return PdfEnum.GetEnum<PdfAnnotationType>((PdfName)dictionary[PdfDictionary.SubtypeEntryInfo]).GetValueOrDefault();
        }

        /// <summary>
        /// The getter wraps the stored Rect array. The setter reads the old bounds before replacing
        /// them so it can compare sizes, and it tells the appearance only about size changes. For
        /// example, moving 0,0,100,50 to 10,10,110,60 keeps the 100x50 size and triggers nothing,
        /// while 0,0,200,50 calls OnChanged.
        /// </summary>
        public PdfRectangle Bounds
        {
            get { return this.dictionary.GetValue<PdfArray>(RectEntryInfo).GetOrCreateAttachedObject<PdfRectangle>(); }
            set
            {
                if (value == null)
                    throw new ArgumentNullException(nameof(value));

                PdfRectangle bounds = this.Bounds;
                this.dictionary[RectEntryInfo] = value.Source.AsSettable(false);
                if (value.Width != bounds.Width || value.Height != bounds.Height)
                    this.Appearance.OnChanged();
            }
        }

        public void SetBounds(double left, double bottom, double right, double top)
        {
            this.Bounds = PdfRectangle.Create(left, bottom, right, top);
        }

        /// <summary>
        /// Keeps the left-bottom corner and changes only the size. With left 10 and bottom 20, a
        /// width of 30 and a height of 40 give a rectangle reaching to 40 and 60.
        /// </summary>
        public void SetBounds(double width, double height)
        {
            PdfRectangle bounds = this.Bounds;
            this.Bounds = PdfRectangle.Create(bounds.Left, bounds.Bottom, new PdfSize(width, height));
        }

        /// <summary>
        /// Unlike the Bounds setter, this writes Rect without reading the current value and without
        /// notifying the appearance.
        /// </summary>
        private protected void InitializeBounds(PdfRectangle value)
        {
            this.dictionary[RectEntryInfo] = value.Source.AsSettable(false);
        }

        public PdfPage Page
        {
            // The collection sets this on attach and clears it on detach, so a non-null Page marks
            // the annotation as already owned.
            get { return ((PdfDictionary)this.dictionary[PEntryInfo])?.GetOrCreateAttachedObject<PdfPage>(); }
            internal set { this.dictionary[PEntryInfo] = value?.Dictionary; }
        }

        /// <summary>
        /// Checks run in this order: empty bounds, excluded types, invalid appearance, missing
        /// form, empty bounding box, then flags. Every exit assigns all out values. After the
        /// bounding-box check, a false result still returns the form and the bounding box.
        /// </summary>
        internal bool IsVisible(PdfOutputDeviceType outputDevice, out bool noRotate, out PdfForm form, out PdfRectangle annotationBounds, out PdfRectangle boundingBox)
        {
            noRotate = false;
            annotationBounds = this.Bounds;
            if (annotationBounds.IsEmpty)
            {
                form = null;
                boundingBox = null;
                return false;
            }

            switch (this.AnnotationType)
            {
                case PdfAnnotationType.Link: // Links don't support appearance (required in PDF/A)
                case PdfAnnotationType.Popup:
                case PdfAnnotationType.Projection:
                    form = null;
                    boundingBox = null;
                    return false;
            }

            PdfAppearance appearance = this.Appearance;
            if (!appearance.IsValid)
            {
                form = null;
                boundingBox = null;
                return false;
            }

            form = appearance.Get();
            if (form == null)
            {
                boundingBox = null;
                return false;
            }

            boundingBox = form.BoundingBox;
            if (boundingBox.IsEmpty)
                return false;

            PdfAnnotationFlags flags = this.Flags;
            // The Invisible flag counts only when AnnotationType is None; other types ignore it
            // here.
            if (flags.Has(PdfAnnotationFlags.Invisible) && this.AnnotationType == PdfAnnotationType.None)
                return false;

            // Hidden always wins. A printer needs Print set, and any other device needs NoView
            // clear, so Print|NoView shows on a printer but not on screen. NoRotate is read only
            // when visible and otherwise stays false.
            bool visible = !flags.Has(PdfAnnotationFlags.Hidden) && (outputDevice == PdfOutputDeviceType.Printer ? flags.Has(PdfAnnotationFlags.Print) : !flags.Has(PdfAnnotationFlags.NoView));
            if (visible)
                noRotate = this.Flags.Has(PdfAnnotationFlags.NoRotate);

            return visible;
        }

        /// <summary>
        /// Either Hidden or NoView counts as hidden. The setter uses NoView for a printable
        /// annotation so it keeps printing, and Hidden otherwise; clearing turns both flags off.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected bool HiddenCore
        {
            get
            {
                PdfAnnotationFlags flags = this.Flags;
                return flags.Has(PdfAnnotationFlags.Hidden) || flags.Has(PdfAnnotationFlags.NoView);
            }
            set
            {
                PdfAnnotationFlags flags = this.Flags;
                if (value)
                {
                    if (flags.Has(PdfAnnotationFlags.Print))
                        flags = flags.Set(PdfAnnotationFlags.Hidden, false).Set(PdfAnnotationFlags.NoView, true);
                    else
                        flags = flags.Set(PdfAnnotationFlags.Hidden, true).Set(PdfAnnotationFlags.NoView, false);
                }
                else
                {
                    flags = flags.Set(PdfAnnotationFlags.Hidden, false).Set(PdfAnnotationFlags.NoView, false);
                }
                this.Flags = flags;
            }
        }

        /// <summary>
        /// Reads false whenever Hidden is set, even with Print on. The setter swaps Hidden for
        /// NoView when printing turns on, and NoView for Hidden when it turns off, so HiddenCore
        /// reports the same value before and after. For example, Hidden plus setting Print true
        /// gives Print|NoView, which is still hidden on screen but printed.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected bool PrintCore
        {
            get
            {
                PdfAnnotationFlags flags = this.Flags;
                return !flags.Has(PdfAnnotationFlags.Hidden) && flags.Has(PdfAnnotationFlags.Print);
            }
            set
            {
                PdfAnnotationFlags flags = this.Flags;
                flags = flags.Set(PdfAnnotationFlags.Print, value);
                if (value)
                {
                    if (flags.Has(PdfAnnotationFlags.Hidden))
                        flags = flags.Set(PdfAnnotationFlags.Hidden, false).Set(PdfAnnotationFlags.NoView, true);
                }
                else
                {
                    if (flags.Has(PdfAnnotationFlags.NoView))
                        flags = flags.Set(PdfAnnotationFlags.Hidden, true).Set(PdfAnnotationFlags.NoView, false);
                }
                this.Flags = flags;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected bool ReadOnlyCore
        {
            get { return this.Flags.Has(PdfAnnotationFlags.ReadOnly); }
            set { this.Flags = this.Flags.Set(PdfAnnotationFlags.ReadOnly, value); }
        }

        public bool Locked
        {
            get { return this.Flags.Has(PdfAnnotationFlags.Locked); }
            set { this.Flags = this.Flags.Set(PdfAnnotationFlags.Locked, value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected string Contents
        {
            get { return this.dictionary[ContentsEntryInfo]?.ToString(); }
            set { this.dictionary[ContentsEntryInfo] = PdfString.CreateOrNull(value); }
        }

        /// <summary>
        /// A missing F entry reads as None, and writing None removes the entry instead of storing
        /// 0. Every flag property above does a fresh read-modify-write through here.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfAnnotationFlags Flags
        {
            get
            {
                PdfInteger oFlags = this.dictionary.GetValue<PdfInteger>(FEntryInfo);
                return oFlags != null ? (PdfAnnotationFlags)oFlags.Value : PdfAnnotationFlags.None;
            }
            set { this.dictionary[FEntryInfo] = value != PdfAnnotationFlags.None ? PdfInteger.Create((int)value) : null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfAssociatedFileCollection associatedFiles;
        public PdfAssociatedFileCollection AssociatedFiles
        {
            // The collection is created on first access and reused afterwards.
            get { return this.associatedFiles ?? (this.associatedFiles = new PdfAssociatedFileCollection(this)); }
        }

        public PdfAppearance Appearance
        {
            get { return this.AppearanceCore; }
        }

        /// <summary>
        /// When the clone belongs to a different document and the source is an indirect object, the
        /// source-to-target pair is recorded in the target document's clone context before flags
        /// and appearance are copied.
        /// </summary>
        internal virtual void CloneMembers(PdfAnnotation source)
        {
            var document = this.Document;
            if (document != null && document != source.Document && source.Source.IsValueOfIndirect)
                document.cloneContext.Set(source.Source, this.Source);

            this.Flags = source.Flags;
            this.Appearance.CloneMembers(source.Appearance);
        }
    }
}
