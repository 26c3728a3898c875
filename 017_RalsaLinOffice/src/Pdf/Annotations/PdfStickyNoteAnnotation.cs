/*
 * Represents a sticky-note annotation, written with the Text annotation type, and keeps its look
 * in step with its data. The annotation stores the open flag, the icon name and the state entries
 * in its dictionary. The lazily created PdfStickyNoteAppearance reads the icon, color and opacity
 * and rebuilds the normal and rollover appearances in UpdateCore. Setting Content or the icon
 * calls OnChanged on the appearance, and an icon change also resizes the bounds to the icon's
 * size. Cloning creates a fresh annotation at the given bounds and then copies these entries from
 * the source.
 */
using System;
using System.Diagnostics;

using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    sealed class PdfStickyNoteAnnotation : PdfMarkupAnnotation
    {
        #region PDF Entries

        /// <summary>
        /// Specifies whether sticky-note annotation is opened.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OpenEntryInfo = new(
            name: "Open",
            allowedTypes: PdfValueTypes.Boolean,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_5_6_4,
            version: PdfVersion.PDF_1_0);

        /// <summary>
        /// Specifies the icon rendering this annotation.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo = new(
            name: "Name",
            allowedTypes: PdfValueTypes.Name,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_5_6_4,
            version: PdfVersion.PDF_1_0);

        /// <summary>
        /// Specifies the state to which the original annotation belongs.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo StateEntryInfo = new(
            name: "State",
            allowedTypes: PdfValueTypes.String,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_5_6_4,
            version: PdfVersion.PDF_1_5);

        /// <summary>
        /// Specifies the state model corresponding to the state specified by the <see cref="StateEntryInfo"/> entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo StateModelEntryInfo = new(
            name: "StateModel",
            allowedTypes: PdfValueTypes.String,
            commentId: PdfCommentIdentifier.PDF32000_2008_12_12_5_6_4,
            version: PdfVersion.PDF_1_5);

        #endregion

        #region Initializing

        /// <summary>
        /// Created on first access of Appearance and reused afterwards. The appearance holds a
        /// reference back to this annotation.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfStickyNoteAppearance? appearance;

        /// <summary>
        /// Creates annotation.
        /// </summary>
        internal static PdfStickyNoteAnnotation Create(PdfRectangle bounds)
        {
            // Initialize then writes the Text type and the bounds into the fresh dictionary.
            var annotation = new PdfStickyNoteAnnotation(PdfDictionary.Create());
            annotation.Initialize(bounds);
            return annotation;
        }

        static PdfStickyNoteAnnotation()
        {
            // Registers a factory that builds this wrapper around an existing dictionary. C# runs
            // this static constructor before the type is first used.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfStickyNoteAnnotation(dictionary)));
        }

        private PdfStickyNoteAnnotation(PdfDictionary dictionary) : base(dictionary)
        {
        }

        private protected override void Initialize(PdfRectangle bounds)
        {
            SetAnnotationType(PdfAnnotationType.Text);
            InitializeBounds(bounds);
        }

        #endregion

        #region Properties

        #region Annotation properties

        /// <inheritdoc />
        public override PdfAnnotationType AnnotationType
        {
            // Returned as a constant; Initialize writes the same type into new dictionaries.
            get { return PdfAnnotationType.Text; }
        }

        #endregion

        #region Appearance properties

        /// <summary>
        /// Gets the sticky-note appearance.
        /// </summary>
        public PdfStickyNoteAppearance Appearance
        {
            get { return appearance ?? (appearance = new PdfStickyNoteAppearance(this)); }
        }

        private protected override PdfAppearance AppearanceCore
        {
            get { return Appearance; }
        }

        #endregion

        #region Content properties

        /// <summary>
        /// Gets or sets the sticky-note content.
        /// </summary>
        /// <exception cref="ArgumentOutOfRangeException">
        /// The property is being set to an invalid value.
        /// </exception>
        /// <remarks>
        /// The property is a convenient alias for the <see cref="PdfAnnotation.Contents"/> property.
        /// </remarks>
        public string? Content
        {
            get { return Contents; }

            set
            {
                // Comparing first avoids rebuilding the appearance when the same text is assigned
                // again.
                if (value != Content)
                {
                    Contents = value;
                    Appearance.OnChanged();
                }
            }
        }

        #endregion

        #region State properties

        /// <summary>
        /// Gets or sets a value indicating whether sticky-note is opened.
        /// </summary>
        public bool IsOpened
        {
            // An absent Open entry reads as false.
            get { return (((PdfBoolean?)dictionary[OpenEntryInfo]) ?? PdfBoolean.False).Value; }
            // False is written as null rather than as an explicit false, so only an opened note
            // carries an Open value.
            set { dictionary[OpenEntryInfo] = value ? PdfBoolean.True : null; }
        }

        /// <summary>
        /// Gets or sets the icon rendering this annotation.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfStickyNoteIcon Name
        {
            // When the mapping yields no icon, TextNote is returned.
            get { return PdfEnum.GetEnum<PdfStickyNoteIcon>(dictionary.GetValue<PdfName>(NameEntryInfo)) ?? PdfStickyNoteIcon.TextNote; }
            // TextNote is written as null, matching the getter's fallback, so the default icon
            // leaves no Name entry.
            set { dictionary[NameEntryInfo] = value != PdfStickyNoteIcon.TextNote ? PdfEnum.GetName(value) : null; }
        }

        #endregion

        #endregion

        #region Methods

        internal override PdfAnnotation CreateClone(PdfRectangle bounds)
        {
            return Create(bounds);
        }

        internal override void CloneMembers(PdfAnnotation source)
        {
            // Base members are copied first, then the sticky-note ones.
            base.CloneMembers(source);
            CloneMembers((PdfStickyNoteAnnotation)source);
        }

        private void CloneMembers(PdfStickyNoteAnnotation source)
        {
            // Content goes through its setter, so the clone's appearance is told about the change.
            Content = source.Content;
            IsOpened = source.IsOpened;
            // Copying Name as a raw entry bypasses the Icon setter, so the clone keeps the bounds
            // it was created with instead of being resized.
            dictionary[NameEntryInfo] = source.dictionary[NameEntryInfo];
            dictionary[StateEntryInfo] = source.dictionary[StateEntryInfo];
            dictionary[StateModelEntryInfo] = source.dictionary[StateModelEntryInfo];
        }

        #endregion
    }

    /// <summary>
    /// Builds the appearance of one sticky note from its icon, color and opacity. It shares the
    /// annotation's dictionary, which is passed to the base.
    /// </summary>
    sealed class PdfStickyNoteAppearance : PdfAppearance
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfStickyNoteAnnotation annotation;

        internal PdfStickyNoteAppearance(PdfStickyNoteAnnotation annotation) : base(annotation.Dictionary)
        {
            this.annotation = annotation;
        }

        /// <summary>
        /// Gets or sets the icon rendering the associated annotation.
        /// </summary>
        public PdfStickyNoteIcon Icon
        {
            get { return annotation.Name; }

            set
            {
                // Only a real change updates the name, the bounds and the appearance.
                if (value != Icon)
                {
                    annotation.Name = value;

                    var bounds = annotation.Bounds;
                    var size = PdfAppearanceNames.GetSize(PdfAppearanceNames.ToName(value));
                    // The rectangle is rebuilt from the old left edge, the old top minus the icon
                    // height, and the icon's size, so the top-left corner stays put. Example: a
                    // top of 700 and an icon 24 high give a bottom of 676.
                    annotation.Bounds = PdfRectangle.Create(bounds.Left, bounds.Top - size.Height, size);
                    OnChanged();
                }
            }
        }

        /// <inheritdoc />
        public PdfColor? Color
        {
            get { return ColorCore; }
            set { ColorCore = value; }
        }

        /// <inheritdoc />
        public double Opacity
        {
            // Opacity is read from and written to the stroke opacity.
            get { return StrokeOpacityCore; }
            set { StrokeOpacityCore = value; }
        }

        private protected override void UpdateCore()
        {
            var icon = Icon;
            var document = Document;

            // With no icon or no owning document, nothing is rebuilt and the previous appearance
            // is left as it is.
            if (icon != PdfStickyNoteIcon.None && document != null)
            {
                // Clear runs before the new appearances are set, so nothing from an earlier icon
                // remains.
                Clear();

                var name = PdfAppearanceNames.ToName(icon);

                // A missing color falls back to white.
                var color = Color ?? PdfColors.White;
                var normalAppearance = PdfAppearanceNames.GetAppearance(name, document, color, PdfAppearanceTrigger.Normal, custom: true);
                var opacity = Opacity;

                // Opacity 1 keeps the appearance as returned; any other value gets a transparent
                // version.
                if (opacity != 1)
                    normalAppearance = PdfAppearanceNames.ToTransparentAppearance(normalAppearance, opacity);

                Set(normalAppearance);

                var rolloverAppearance = PdfAppearanceNames.GetAppearance(name, document, color, PdfAppearanceTrigger.Rollover, custom: true);

                // When no rollover appearance is returned, only the normal one is set.
                if (rolloverAppearance != null)
                {
                    if (opacity != 1)
                        rolloverAppearance = PdfAppearanceNames.ToTransparentAppearance(rolloverAppearance, opacity);

                    Set(PdfAppearanceTrigger.Rollover, default, rolloverAppearance);
                }
            }
        }
    }
}
