/*
 * Wraps a PDF annotation dictionary as a typed object and maps its Subtype, Rect, P, F and
 * Contents entries to properties. FromDictionary picks the subclass from the Subtype name, and the
 * constructor attaches the new instance to its dictionary, so later lookups return that same
 * object. Reads and writes go straight through the shared dictionary, so the wrapper keeps no
 * separate copy of these entries. The flag properties keep the Hidden, NoView and Print bits in
 * matching combinations. IsVisible combines bounds, appearance form, bounding box and flags to
 * decide whether an annotation renders on a given device.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal abstract class PdfAnnotation : PdfObject
    {
        /// <summary>
        /// If the dictionary already has an attached object, that object is returned, and one of
        /// another type yields null through the as cast. Otherwise the Subtype chooses the class,
        /// and GetOrCreateAttachedObject builds it; its constructor attaches it, so a second call
        /// for the same dictionary returns the same instance.
        /// </summary>
        internal static PdfAnnotation FromDictionary(PdfDictionary dictionary)
        {
            if (dictionary.AttachedObject != null)
                return dictionary.AttachedObject as PdfAnnotation;

            switch (GetAnnotationType(dictionary))
            {
                case PdfAnnotationType.Text:
                    return dictionary.GetOrCreateAttachedObject<PdfStickyNoteAnnotation>();

                case PdfAnnotationType.Link:
                    return dictionary.GetOrCreateAttachedObject<PdfLinkAnnotation>();

                case PdfAnnotationType.FreeText:
                    return dictionary.GetOrCreateAttachedObject<PdfFreeTextAnnotation>();

                // Square and Circle share one class, and the subtype itself stays in the
                // dictionary to tell them apart.
                case PdfAnnotationType.Square:
                case PdfAnnotationType.Circle:
                    return dictionary.GetOrCreateAttachedObject<PdfSquareCircleAnnotation>();

                case PdfAnnotationType.Stamp:
                    return dictionary.GetOrCreateAttachedObject<PdfStampAnnotation>();

                case PdfAnnotationType.FileAttachment:
                    return dictionary.GetOrCreateAttachedObject<PdfFileAttachmentAnnotation>();

                case PdfAnnotationType.Sound:
                    return dictionary.GetOrCreateAttachedObject<PdfSoundAnnotation>();

                // Widgets are form fields, so PdfField.CreateField decides which field class wraps
                // the dictionary.
                case PdfAnnotationType.Widget:
                    return PdfField.CreateField(dictionary);

                // Every subtype without a case above, including Popup and Projection, gets the
                // generic wrapper.
                default:
                    return dictionary.GetOrCreateAttachedObject<PdfUknownAnnotation>();
            }
        }

        private protected PdfAnnotation(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Attaching here ties the wrapper to its dictionary, and FromDictionary relies on this
            // to return the existing object instead of building a second one.
            this.dictionary.AttachedObject = this;
        }
        #region Sources

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;

        internal sealed override PdfBasicCollection Source => dictionary;
        internal sealed override PdfDictionary Dictionary => dictionary;

        /// <summary>
        /// Null when the dictionary has no root.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDocument Document => (PdfDocument)dictionary.Root?.AttachedObject;

        #endregion
        #region AnnotationType

        public abstract PdfAnnotationType AnnotationType { get; }
        /// <summary>
        /// Writes the enum's PDF name into Subtype, the entry that GetAnnotationType and
        /// FromDictionary read back.
        /// </summary>
        private protected void SetAnnotationType(PdfAnnotationType value)
        {
            dictionary[PdfDictionary.SubtypeEntryInfo] = PdfEnum.GetName(value);
        }

        /// <summary>
        /// If GetEnum yields no value, for example because Subtype is not a name, GetValueOrDefault
        /// returns the enum's default value instead of failing.
        /// </summary>
        internal static PdfAnnotationType GetAnnotationType(PdfDictionary dictionary)
        {
            return PdfEnum.GetEnum<PdfAnnotationType>(
                dictionary[PdfDictionary.SubtypeEntryInfo] as PdfName).GetValueOrDefault();
        }
        #endregion
        #region Bounds
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RectEntryInfo =
            new PdfDictionaryEntryInfo("Rect", PdfValueTypes.Array, 391, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        /// <summary>
        /// The getter wraps the Rect array through its attached PdfRectangle, so repeated reads
        /// share one wrapper.
        /// </summary>
        public PdfRectangle Bounds
        {
            get { return dictionary.GetValue<PdfArray>(RectEntryInfo).GetOrCreateAttachedObject<PdfRectangle>(); }
            set
            {
                if (value == null)
                    throw new ArgumentNullException(nameof(value));

                // The old bounds are read before the write so that their size can be compared
                // afterwards.
                PdfRectangle oldBounds = Bounds;

                dictionary[RectEntryInfo] = value.Source.AsSettable(false);

                // Only a change of width or height notifies the appearance; moving (0,0,50,20) to
                // (10,10,60,30) keeps the size 50 x 20 and sends no notice.
                if (value.Width != oldBounds.Width || value.Height != oldBounds.Height)
                    Appearance.OnChanged();
            }
        }

        /// <summary>
        /// Goes through the Bounds setter, so a size change still reaches Appearance.OnChanged.
        /// </summary>
        public void SetBounds(double left, double bottom, double right, double top)
        {
            Bounds = PdfRectangle.Create(left, bottom, right, top);
        }

        /// <summary>
        /// Keeps the current left and bottom and replaces only the size, e.g. bounds (10,20,60,40)
        /// with width 100 and height 30 become (10,20,110,50).
        /// </summary>
        public void SetBounds(double width, double height)
        {
            PdfRectangle bounds = Bounds;
            // According ISO 32000-2 page 397 (Table 166 - Entry Rect):
            // "The rectangle shall be interpreted relative to the ''/Rotate'' entry, if present, in the page object".
            // So the "*swapped*" size is not required here
            Bounds = PdfRectangle.Create(bounds.Left, bounds.Bottom, new PdfSize(width, height));
        }

        /// <summary>
        /// Stores Rect without reading the old bounds or notifying Appearance, unlike the Bounds
        /// setter.
        /// </summary>
        private protected void InitializeBounds(PdfRectangle value)
        {
            dictionary[RectEntryInfo] = value.Source.AsSettable(false);
        }
        #endregion
        #region Page

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PEntryInfo =
            new PdfDictionaryEntryInfo("P", PdfValueTypes.Dictionary, 391, PdfVersion.PDF_1_3, PdfValueOptions.Indirect);

        /// <summary>
        /// Set only internally: PdfAnnotationCollection sets it on attach and clears it on detach,
        /// and a non-null Page marks the annotation as already placed on a page.
        /// </summary>
        public PdfPage Page
        {
            get { return ((PdfDictionary)dictionary[PEntryInfo])?.GetOrCreateAttachedObject<PdfPage>(); }
            internal set { dictionary[PEntryInfo] = value?.Dictionary; }
        }
        #endregion
        #region IsVisible

        /// <summary>
        /// Each failed check returns false, and out values not yet computed are set to null.
        /// annotationBounds always holds Bounds, and noRotate can be true only when the result is
        /// true.
        /// </summary>
        internal bool IsVisible(
            PdfOutputDeviceType outputDevice, out bool noRotate, out PdfForm form, out PdfRectangle annotationBounds, out PdfRectangle boundingBox)
        {
            noRotate = false;
            annotationBounds = Bounds;
            if (annotationBounds.IsEmpty)
            {
                form = null;
                boundingBox = null;
                return false;
            }

            // Link, Popup and Projection annotations never count as visible here, whatever their
            // flags.
            switch (AnnotationType)
            {
                case PdfAnnotationType.Link:
                case PdfAnnotationType.Popup:
                case PdfAnnotationType.Projection:
                    form = null;
                    boundingBox = null;
                    return false;
            }

            PdfAppearance appearance = Appearance;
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
            {
                return false;
            }

            // The Invisible flag hides only annotations of the Unknown type; other types ignore
            // it.
            PdfAnnotationFlags aFlags = Flags;
            if (PdfAnnotationFlagsHelper.Has(aFlags, PdfAnnotationFlags.Invisible) && AnnotationType == PdfAnnotationType.Unknown)
            {
                return false;
            }

            // Hidden always wins; otherwise a printer needs Print set, while any other device
            // needs NoView clear, e.g. Print|NoView shows on a printer but not on screen.
            bool visible = !PdfAnnotationFlagsHelper.Has(aFlags, PdfAnnotationFlags.Hidden) && (
                    outputDevice == PdfOutputDeviceType.Printer ?
                    PdfAnnotationFlagsHelper.Has(aFlags, PdfAnnotationFlags.Print) : !PdfAnnotationFlagsHelper.Has(aFlags, PdfAnnotationFlags.NoView));

            if (visible)
            {
                noRotate = PdfAnnotationFlagsHelper.Has(Flags, PdfAnnotationFlags.NoRotate);
            }

            return visible;
        }
        #endregion

        #region Flags
        /// <summary>
        /// Counts as hidden when either Hidden or NoView is set. Hiding a printable annotation uses
        /// NoView so it still prints, a non-printable one gets Hidden, and showing clears both
        /// bits.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected bool HiddenCore
        {
            get
            {
                PdfAnnotationFlags flags = Flags;
                return PdfAnnotationFlagsHelper.Has(flags, PdfAnnotationFlags.Hidden) ||
                    PdfAnnotationFlagsHelper.Has(flags, PdfAnnotationFlags.NoView);
            }
            set
            {
                PdfAnnotationFlags flags = Flags;
                if (value)
                {
                    if (PdfAnnotationFlagsHelper.Has(flags, PdfAnnotationFlags.Print))
                    {
                        flags = PdfAnnotationFlagsHelper.Set(
                            PdfAnnotationFlagsHelper.Set(flags, PdfAnnotationFlags.Hidden, false), PdfAnnotationFlags.NoView, true);
                    }
                    else
                    {
                        flags = PdfAnnotationFlagsHelper.Set(
                            PdfAnnotationFlagsHelper.Set(flags, PdfAnnotationFlags.Hidden, true), PdfAnnotationFlags.NoView, false);
                    }
                }
                else
                {
                    flags = PdfAnnotationFlagsHelper.Set(
                        PdfAnnotationFlagsHelper.Set(flags, PdfAnnotationFlags.Hidden, false), PdfAnnotationFlags.NoView, false);
                }

                Flags = flags;
            }
        }

        /// <summary>
        /// Printing counts only when Print is set and Hidden is clear, since Hidden also blocks
        /// printing. Enabling print swaps Hidden for NoView, so the annotation stays off screen but
        /// prints; disabling it swaps NoView for Hidden, so it stays off screen. E.g. Hidden plus
        /// enabling print gives Print|NoView.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected bool PrintCore
        {
            get
            {
                PdfAnnotationFlags flags = Flags;
                return !PdfAnnotationFlagsHelper.Has(flags, PdfAnnotationFlags.Hidden) &&
                    PdfAnnotationFlagsHelper.Has(flags, PdfAnnotationFlags.Print);
            }
            set
            {
                PdfAnnotationFlags flags = Flags;

                flags = PdfAnnotationFlagsHelper.Set(flags, PdfAnnotationFlags.Print, value);
                if (value)
                {
                    if (PdfAnnotationFlagsHelper.Has(flags, PdfAnnotationFlags.Hidden))
                    {
                        flags = PdfAnnotationFlagsHelper.Set(
                            PdfAnnotationFlagsHelper.Set(flags, PdfAnnotationFlags.Hidden, false), PdfAnnotationFlags.NoView, true);
                    }
                }
                else
                {
                    if (PdfAnnotationFlagsHelper.Has(flags, PdfAnnotationFlags.NoView))
                    {
                        flags = PdfAnnotationFlagsHelper.Set(
                            PdfAnnotationFlagsHelper.Set(flags, PdfAnnotationFlags.Hidden, true), PdfAnnotationFlags.NoView, false);
                    }
                }

                Flags = flags;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected bool ReadOnlyCore
        {
            get
            {
                return PdfAnnotationFlagsHelper.Has(Flags, PdfAnnotationFlags.ReadOnly);
            }
            set
            {
                Flags = PdfAnnotationFlagsHelper.Set(Flags, PdfAnnotationFlags.ReadOnly, value);
            }
        }

        public bool Locked
        {
            get { return PdfAnnotationFlagsHelper.Has(Flags, PdfAnnotationFlags.Locked); }
            set { Flags = PdfAnnotationFlagsHelper.Set(Flags, PdfAnnotationFlags.Locked, value); }
        }
        #endregion
        #region Contents

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ContentsEntryInfo =
            new PdfDictionaryEntryInfo("Contents", PdfValueTypes.String, 391, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected string Contents
        {
            get { return dictionary[ContentsEntryInfo]?.ToString(); }
            set { dictionary[ContentsEntryInfo] = PdfString.CreateOrNull(value); }
        }
        #endregion
        #region Flags

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FEntryInfo =
            new PdfDictionaryEntryInfo("F", PdfValueTypes.Number, 391, PdfVersion.PDF_1_1, PdfValueOptions.Optional);

        /// <summary>
        /// An absent F entry reads as None, and None is written as null rather than as the integer
        /// 0, so the two states match.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfAnnotationFlags Flags
        {
            get
            {
                PdfInteger value = dictionary.GetValue<PdfInteger>(FEntryInfo);
                return value == null ? PdfAnnotationFlags.None : (PdfAnnotationFlags)value.Value;
            }
            set { dictionary[FEntryInfo] = value == PdfAnnotationFlags.None ? null : PdfInteger.Create((int)value); }
        }
        #endregion
        #region AssociatedFiles

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfAssociatedFileCollection associatedFiles;

        /// <summary>
        /// Created on first access and kept for the annotation's lifetime.
        /// </summary>
        public PdfAssociatedFileCollection AssociatedFiles => associatedFiles ?? (associatedFiles = new PdfAssociatedFileCollection(this));
        #endregion
        #region Appearance

        /// <summary>
        /// Each subclass supplies its own appearance type through AppearanceCore, and Bounds,
        /// IsVisible and CloneMembers all go through it.
        /// </summary>
        public PdfAppearance Appearance => AppearanceCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract PdfAppearance AppearanceCore { get; }

        #endregion

        #region CloneMembers

        /// <summary>
        /// When this clone belongs to a different document and the source dictionary is the value
        /// of an indirect object, the source-to-target pair is recorded in that document's clone
        /// context. Flags are copied before the appearance.
        /// </summary>
        internal virtual void CloneMembers(PdfAnnotation source)
        {
            var document = Document;
            if (document != null && document != source.Document)
            {
                if (source.Source.IsValueOfIndirect)
                    document.cloneContext.Set(source.Source, Source);
            }

            Flags = source.Flags;
            Appearance.CloneMembers(source.Appearance);
        }

        internal abstract PdfAnnotation CreateClone(PdfRectangle bounds);
        private protected abstract void Initialize(PdfRectangle bounds);
        #endregion
    }
}
