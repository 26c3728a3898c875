/*
 * Wraps a PDF annotation dictionary as a square or circle markup annotation; one class serves both
 * shapes, and the AnnotationType chosen at construction tells them apart. New annotations come
 * from Create, which builds an empty dictionary, writes the type and then the bounds. Existing
 * dictionaries are wrapped through the factory registered in the static constructor. The optional
 * RD array is the inner padding, and both RectangleDifference and BoundsPadding read and write it.
 * Cloning first makes a fresh annotation of the same type, then copies Description and the
 * padding.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
    /// <summary>
    /// Represents a PDF square or circle annotation.
    /// </summary>
    internal sealed class PdfSquareCircleAnnotation : PdfMarkupAnnotation
    {

        #region Fields

        /// <summary>
        /// Internal rather than private so PdfSquareCircleAppearance can pass it to
        /// GetContentBounds when it computes the area to draw in.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo RDEntryInfo = new PdfDictionaryEntryInfo("RD", PdfValueTypes.Array, 410, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSquareCircleAppearance appearance;

        #endregion
        #region Constructors

        internal static PdfSquareCircleAnnotation Create(PdfRectangle bounds, PdfAnnotationType annotationType)
        {
            // The constructor only records the type in the property; SetAnnotationType writes it
            // into the new dictionary, and this must happen before Initialize sets the bounds.
            var annotation = new PdfSquareCircleAnnotation(PdfDictionary.Create(), annotationType);

            annotation.SetAnnotationType(annotationType);
            annotation.Initialize(bounds);

            return annotation;
        }

        /// <summary>
        /// Wraps an existing dictionary without writing to it; the shape is read back from the
        /// dictionary through GetAnnotationType.
        /// </summary>
        static PdfSquareCircleAnnotation()
            => PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary => new PdfSquareCircleAnnotation(dictionary, GetAnnotationType(dictionary))));

        private PdfSquareCircleAnnotation(PdfDictionary dictionary, PdfAnnotationType annotationType)
            : base(dictionary)
        {
            AnnotationType = annotationType;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Sets only the bounds, because Create has already written the annotation type before
        /// calling this.
        /// </summary>
        private protected override void Initialize(PdfRectangle bounds)
        {
            InitializeBounds(bounds);
        }

        #endregion

        #region Properties


        #endregion

        #region Public Methods
        #endregion

        #region Public Properties

        /// <summary>
        /// Fixed for the object's lifetime; PdfSquareCircleAppearance.UpdateCore switches on it to
        /// draw either a rectangle or an ellipse.
        /// </summary>
        public override PdfAnnotationType AnnotationType { get; }

        /// <summary>
        /// Created on first access and cached, so every caller gets the same appearance object.
        /// </summary>
        public PdfSquareCircleAppearance Appearance => appearance ?? (appearance = new PdfSquareCircleAppearance(this));

        private protected override PdfAppearance AppearanceCore => Appearance;

        public string Description
        {
            get => Contents;
            set => Contents = value;
        }

        [Obsolete("Use BoundsPadding property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public PdfRectangle RectangleDifference
        {
            // Returns null when the RD entry is absent; the setter stores null when given null.
            get => dictionary.GetValue<PdfArray>(RDEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
            set => dictionary[RDEntryInfo] = value?.Source.AsSettable();
        }

        public PdfPadding BoundsPadding
        {
            // Reads the same RD array as RectangleDifference, so a value set through either one is
            // visible through the other.
            get => PdfPadding.FromArray(dictionary.GetValue<PdfArray>(RDEntryInfo));
            set => SetBoundsPadding(RDEntryInfo, value);
        }

        #endregion
        #region Internal Methods

        /// <summary>
        /// Only the type and bounds carry over here; CloneMembers copies the rest afterwards.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds, AnnotationType);

        internal override void CloneMembers(PdfAnnotation source)
        {
            base.CloneMembers(source);
            // The cast throws InvalidCastException if the source is a different annotation class.
            CloneMembers((PdfSquareCircleAnnotation)source);
        }

        #endregion

        #region Private Methods

        private void CloneMembers(PdfSquareCircleAnnotation source)
        {
            Description = source.Description;
            BoundsPadding = source.BoundsPadding;
        }

        #endregion

    }
}
