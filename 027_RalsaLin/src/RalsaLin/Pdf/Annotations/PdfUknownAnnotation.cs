/*
 * Represents an annotation whose dictionary is handled by the fallback type rather than a
 * dedicated class. The static constructor registers a factory that wraps a PdfDictionary in this
 * type. Its type comes from the dictionary itself, and its appearance is created lazily as a
 * PdfUnknownAppearance. It cannot be initialised from bounds, and cloning returns null.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations
{
    /// <summary/>
    internal sealed class PdfUknownAnnotation : PdfAnnotation
    {
        #region Static members
        /// <summary>
        /// Runs once, before the type is first used, and registers a dictionary-based factory with
        /// PdfBasicCollection.
        /// </summary>
        static PdfUknownAnnotation()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary((PdfDictionary dictionary) => new PdfUknownAnnotation(dictionary)));
        }
        #endregion

        #region Fields
        /// <summary>
        /// Created on first access of AppearanceCore and reused after that; hidden from the
        /// debugger view.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfAppearance appearance;
        #endregion

        #region Constructors
        private PdfUknownAnnotation(PdfDictionary dictionary)
            : base(dictionary)
        {
        }
        #endregion

        #region PdfAnnotation Overrides

        /// <summary>
        /// Any call to initialise from bounds throws InvalidOperationException.
        /// </summary>
        private protected override void Initialize(PdfRectangle bounds) => throw new System.InvalidOperationException();

        /// <summary/>
        public override PdfAnnotationType AnnotationType => GetAnnotationType(this.dictionary);

        /// <summary/>
        private protected override PdfAppearance AppearanceCore => this.appearance ?? (this.appearance = new PdfUnknownAppearance(this));

        /// <summary>
        /// Returns null, so callers that clone annotations get no copy of this type.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => null;
        #endregion
    }
}
