using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
    /// <summary>
    /// Represents a button interactive form field.
    /// </summary>
    internal sealed class PdfButtonField : PdfField
    {
        /// <summary>
        /// The H entry is optional. The getter reads a missing entry as Invert.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo HEntryInfo = new PdfDictionaryEntryInfo("H", PdfValueTypes.Name, 416, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfButtonAppearance? appearance;

        internal static PdfButtonField Create(PdfRectangle bounds)
        {
            PdfButtonField field = new PdfButtonField(PdfDictionary.Create());
            field.Initialize(bounds);
            return field;
        }

        /// <summary>
        /// Registers the factory so that dictionaries of this type can be wrapped as button fields.
        /// </summary>
        static PdfButtonField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary<PdfButtonField>(
                    dictionary => new PdfButtonField(dictionary)));
        }

        internal PdfButtonField(PdfDictionary dictionary) : base(dictionary)
        {
        }

        /// <summary>
        /// The Pushbutton flag is set only for fields created here. A field wrapped from an
        /// existing dictionary keeps the flags it was loaded with.
        /// </summary>
        private protected override void Initialize(PdfRectangle bounds)
        {
            base.Initialize(bounds);
            FieldObjectType = PdfFieldObjectType.Button;
            FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Pushbutton, true);
        }

        /// <summary>
        /// Gets a <see cref="PdfFieldType"/> value representing the type of the field.
        /// </summary>
        /// <value>
        /// Always returns an enum value <see cref="PdfFieldType.Button"/>.
        /// </value>
        public override PdfFieldType FieldType
        {
            get { return PdfFieldType.Button; }
        }

        /// <summary>
        /// Gets the field appearance model.
        /// </summary>
        public new PdfButtonAppearance Appearance
        {
            // The appearance model is created lazily on first access and then reused, so settings
            // made through it persist for the life of this field object.
            get { return appearance ?? (appearance = new PdfButtonAppearance(this)); }
        }

        /// <inheritdoc/>
        private protected override PdfAppearance AppearanceCore
        {
            get { return Appearance; }
        }

        /// <summary>
        /// Gets or sets a value specifying the highlight mode that shall be used when the mouse button is pressed or held down within the annotation's active area.
        /// </summary>
        public PdfHighlightMode HighlightMode
        {
            get
            {
                PdfHighlightMode? mode = PdfEnum.GetEnum<PdfHighlightMode>(dictionary.GetValue<PdfName>(HEntryInfo));
                return mode ?? PdfHighlightMode.Invert;
            }

            set
            {
                // Invert is written as no entry at all, which matches the getter's default, so
                // setting Invert removes H from the dictionary.
                dictionary[HEntryInfo] = value != PdfHighlightMode.Invert ? PdfEnum.GetName(value) : null;
            }
        }

        /// <inheritdoc/>
        private protected override object? ValueCore // The button value cannot be set.
        {
            get { return null; }
            set { throw new InvalidOperationException(); }
        }

        /// <summary>
        /// A clone is a new push button with the given bounds. It does not copy this field's
        /// dictionary or appearance.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds)
        {
            return Create(bounds);
        }
    }
}
