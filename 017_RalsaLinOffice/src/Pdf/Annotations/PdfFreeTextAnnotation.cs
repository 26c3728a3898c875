/*
 * Models a free text annotation: text shown directly on the page, optionally with a callout line
 * (CL), a line ending for that line (LE) and an inner padding (RD) between the annotation
 * rectangle and its content. Changes to the text or the callout points call the appearance's
 * OnChanged, and PdfFreeTextAppearance reads the members here when it rebuilds. SetContent passes
 * rich text to the appearance through the formattedText field for the length of one Refresh.
 */
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal sealed class PdfFreeTextAnnotation : PdfMarkupAnnotation
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CLEntryInfo
            = new PdfDictionaryEntryInfo("CL",
                PdfValueTypes.Array, 404,
                PdfVersion.PDF_1_6, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LEEntryInfo
            = new PdfDictionaryEntryInfo("LE",
                PdfValueTypes.Name, 405,
                PdfVersion.PDF_1_6, PdfValueOptions.Optional);

        /// <summary>
        /// Internal so the appearance can read and write the padding through the same entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo RDEntryInfo
            = new PdfDictionaryEntryInfo("RD",
                PdfValueTypes.Array, 405,
                PdfVersion.PDF_1_6, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFreeTextAppearance? appearance;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPointCollection? calloutLine;

        /// <summary>
        /// Non-null only while SetContent is running; the appearance then uses it instead of
        /// building text from Content.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFormattedText? formattedText;

        internal static PdfFreeTextAnnotation Create(PdfRectangle bounds)
        {
            PdfFreeTextAnnotation result = new PdfFreeTextAnnotation(PdfDictionary.Create());
            result.Initialize(bounds);
            return result;
        }

        static PdfFreeTextAnnotation()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfFreeTextAnnotation>(Create));

            static PdfFreeTextAnnotation Create(PdfDictionary dictionary) => new PdfFreeTextAnnotation(dictionary);
        }

        private PdfFreeTextAnnotation(PdfDictionary dictionary) : base(dictionary)
        {
        }

        private protected override void Initialize(PdfRectangle bounds)
        {
            SetAnnotationType(PdfAnnotationType.FreeText);
            InitializeBounds(bounds);
        }

        public override PdfAnnotationType AnnotationType => PdfAnnotationType.FreeText;

        public PdfFreeTextAppearance Appearance => this.appearance ??= new PdfFreeTextAppearance(this);

        private protected override PdfAppearance AppearanceCore => Appearance;

        public string? Content
        {
            get => Contents;
            set
            {
                // Skips the change notification when the text is unchanged.
                if (value != Content)
                {
                    Contents = value;
                    Appearance.OnChanged();
                }
            }
        }

        /// <summary>
        /// MaxTextWidth is saved first because building the appearance may overwrite it for the box
        /// and callout intents. It is restored after the field is cleared, so the caller gets its
        /// object back as it was. Setting Content already signals a change. Refresh then builds the
        /// appearance while formattedText is set, and the appearance does not dispose the text
        /// because it came from this field.
        /// </summary>
        public void SetContent(PdfFormattedText? value)
        {
            var maxWidth = value?.MaxTextWidth;
            this.formattedText = value;
            Content = this.formattedText?.ToString();
            Appearance.Refresh();
            this.formattedText = null;
            if (maxWidth != null)
                value!.MaxTextWidth = maxWidth.Value;
        }

        /// <summary>
        /// Created lazily over the CL array, with OnCalloutLineChanged passed as the change
        /// callback.
        /// </summary>
        internal PdfCollection<PdfPoint> CalloutLine
            => this.calloutLine ??= new PdfPointCollection(PdfArrayProvider.Create(this, CLEntryInfo), OnCalloutLineChanged);

        private void OnCalloutLineChanged()
        {
            Appearance.OnChanged();
        }

        public PdfPadding? BoundsPadding
        {
            get => PdfPadding.FromArray(dictionary.GetValue<PdfArray>(RDEntryInfo));
            set => SetBoundsPadding(RDEntryInfo, value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName? LEEntry
        {
            get => (PdfName?)dictionary[LEEntryInfo];
            set => dictionary[LEEntryInfo] = value;
        }

        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);

        internal override void CloneMembers(PdfAnnotation source)
        {
            base.CloneMembers(source);
            CloneMembers((PdfFreeTextAnnotation)source);
        }

        private void CloneMembers(PdfFreeTextAnnotation source)
        {
            this.Content = source.Content;
            // When the source belongs to another document, its callout array is cloned into this
            // one; within the same document the array is reused through AsSettable(true).
            var sourceLine = (PdfArray?)source.dictionary[CLEntryInfo];
            var document = this.Document;
            this.dictionary[CLEntryInfo] = source.Document != document
                ? sourceLine?.GetOrClone(document!)
                : sourceLine?.AsSettable(true);
            this.BoundsPadding = source.BoundsPadding;
            this.LEEntry = source.LEEntry;
        }
    }
}
