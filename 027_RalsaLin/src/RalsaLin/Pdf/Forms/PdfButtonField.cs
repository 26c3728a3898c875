/*
 * Models a push-button form field on top of a PDF dictionary. Create wraps a new dictionary and
 * runs Initialize, which marks the field as a button and sets the Pushbutton flag. The static
 * constructor registers a factory so dictionaries can be wrapped as this class. The appearance
 * object is created lazily, the highlight mode maps onto the H entry, and the field has no value.
 */
using System;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Annotations;
using static RalsaLin.Pdf.Forms.PdfFieldAppearance;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfButtonField : PdfField
    {
        #region Static members

        internal static PdfButtonField Create(PdfRectangle bounds)
        {
            var result = new PdfButtonField(PdfDictionary.Create());
            result.Initialize(bounds);
            return result;
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo HEntryInfo = new PdfDictionaryEntryInfo("H", PdfValueTypes.Name,
            416, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        #endregion

        #region Object model

        static PdfButtonField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
                (dictionary) => new PdfButtonField(dictionary)));
        }

        internal PdfButtonField(RalsaLin.Pdf.Objects.PdfDictionary dictionary) : base(dictionary)
        {
        }

        private protected override void Initialize(PdfRectangle bounds)
        {
            base.Initialize(bounds);

            this.FieldObjectType = PdfFieldObjectType.Button;
            // Only the Pushbutton bit is turned on, and the other flags already present are kept.
            this.FieldFlags = PdfFieldFlagsHelper.Set(this.FieldFlags, PdfFieldFlags.Pushbutton, true);
        }

        #endregion

        #region Data

        public override PdfFieldType FieldType => PdfFieldType.Button;

        /// <summary>
        /// Created on first access and reused afterwards; AppearanceCore returns this same
        /// instance.
        /// </summary>
        public PdfButtonAppearance Appearance =>
            this.appearance ?? (this.appearance = new PdfButtonAppearance(this));

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfButtonAppearance appearance = null;

        private protected override PdfAppearance AppearanceCore => this.Appearance;

        public PdfHighlightMode HighlightMode
        {
            // A missing or unrecognized H name reads as Invert.
            get => PdfEnum.GetEnum<PdfHighlightMode>(this.dictionary.GetValue<PdfName>(HEntryInfo)) ?? PdfHighlightMode.Invert;
            // Invert is stored by removing the entry (assigning null), because a missing entry
            // already reads back as Invert.
            set => this.dictionary[HEntryInfo] = value != PdfHighlightMode.Invert ? PdfEnum.GetName(value) : null;
        }

        private protected override object ValueCore
        {
            get => null;
            // A push button has no value: reading gives null and any write throws
            // InvalidOperationException.
            set => throw new InvalidOperationException();
        }

        #endregion

        #region Cloning

        /// <summary>
        /// Builds a new default button at the given bounds; this method copies nothing from the
        /// source field.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);

        #endregion
    }
}
