/*
 * Provides a facade over an IPdfContentFormatProvider that exposes text state as properties which
 * read and write through to the provider. Numeric setters pass values through PdfNumber.Verify
 * before storing them, and boolean ones store values directly. SetFont rejects a null font and may
 * clone it into the provider's document. The static SetData copies text format data from one
 * provider to another, cloning across documents or resetting to the initial state when no source
 * is given.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfTextFormat
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfContentFormatProvider provider;

        internal PdfTextFormat(IPdfContentFormatProvider provider) => this.provider = provider;

        public bool IsFilled
        {
            get => this.provider.TextIsFilled;
            set => this.provider.TextIsFilled = value;
        }

        public bool IsStroked
        {
            get => this.provider.TextIsStroked;
            set => this.provider.TextIsStroked = value;
        }

        public bool IsClipped
        {
            get => this.provider.TextIsClipped;
            set => this.provider.TextIsClipped = value;
        }

        /// <summary>
        /// Read-only; the font is changed through SetFont, which sets it together with a size.
        /// </summary>
        public PdfFont Font => this.provider.TextFont;

        public PdfBasicFont GetFont(out double size) => this.provider.TextGetFont(out size);

        /// <summary>
        /// The font is checked for null first, then CloneIfNeeded is called with the provider's
        /// document, and the size is checked by PdfNumber.Verify.
        /// </summary>
        public void SetFont(PdfBasicFont font, double size) => this.provider.TextSetFont((font ?? throw new ArgumentNullException(nameof(font))).CloneIfNeeded(this.provider.Document), PdfNumber.Verify(size));

        public double CharacterSpacing
        {
            get => this.provider.TextCharacterSpacing;
            set => this.provider.TextCharacterSpacing = PdfNumber.Verify(value);
        }

        public double WordSpacing
        {
            get => this.provider.TextWordSpacing;
            set => this.provider.TextWordSpacing = PdfNumber.Verify(value);
        }

        public double HorizontalScaling
        {
            get => this.provider.TextHorizontalScaling;
            set => this.provider.TextHorizontalScaling = PdfNumber.Verify(value);
        }

        public double Leading
        {
            get => this.provider.TextLeading;
            set => this.provider.TextLeading = PdfNumber.Verify(value);
        }

        public double Rise
        {
            get => this.provider.TextRise;
            set => this.provider.TextRise = PdfNumber.Verify(value);
        }

        public bool Knockout
        {
            get => this.provider.TextKnockout;
            set => this.provider.TextKnockout = value;
        }

        #region internals
        /// <summary>
        /// A null source resets the text state to PdfTextFormatData.Initial. Data from another
        /// document is cloned through a clone context opened on the target document; otherwise the
        /// cached text format data of the source is reused.
        /// </summary>
        internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider textFormatProvider)
        {
            PdfTextFormatData data;
            if (textFormatProvider == null)
            {
                data = PdfTextFormatData.Initial;
            }
            else
            {
                PdfDocument sourceDocument = provider.Document;
                PdfDocument textFormatDocument = textFormatProvider.Document;
                data = sourceDocument != textFormatDocument ? textFormatProvider.FormatData.Text.Clone(sourceDocument.BeginClone(textFormatDocument)) : PdfFormatHelper.GetCachedTextFormatData(textFormatProvider);
            }

            provider.TextData = data;
        }

        /// <summary>
        /// Unwraps the facade to its provider, so a null textFormat resets the text state to its
        /// initial value.
        /// </summary>
        internal static void SetData(IPdfContentFormatProvider provider, PdfTextFormat textFormat) => SetData(provider, textFormat?.provider);
        #endregion internals
    }
}
