/*
 * A view over the fill settings held by a content format provider. Every property reads and writes
 * through the provider, so this object stores no values of its own. SetData copies a complete fill
 * state from one provider to another, cloning the data across documents and inverting alpha when
 * the source flags AlphaSource.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System;
    using System.Diagnostics;
    using static Messages;

    internal sealed class PdfFillFormat
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfContentFormatProvider provider;

        internal PdfFillFormat(IPdfContentFormatProvider provider)
        {
            this.provider = provider;
        }

        public bool IsApplied
        {
            get { return this.provider.FillIsApplied; }
            set { this.provider.FillIsApplied = value; }
        }

        public PdfColor Color
        {
            get { return this.provider.FillColor; }
            // The color is passed through CloneIfNeeded for the provider before it is stored.
            set { this.provider.FillColor = value.CloneIfNeeded(this.provider); }
        }

        public double Opacity
        {
            get { return this.provider.FillOpacity; }
            set
            {
                IPdfContentFormatProvider temp_provider = this.provider;
                // The negated comparisons reject NaN as well as values outside 0 to 1. Both 0 and
                // 1 are accepted.
                if (!(value >= 0) || !(value <= 1))
                    throw new ArgumentOutOfRangeException("value", value, ArgumentOutOfRange(0, 1));

                temp_provider.FillOpacity = value;
            }
        }

        public PdfFillRule Rule
        {
            get { return this.provider.FillRule; }
            set
            {
                IPdfContentFormatProvider temp_provider = this.provider;
                // The range check uses the enum's numeric values from NonzeroWindingNumber to
                // EvenOdd.
                if (value < PdfFillRule.NonzeroWindingNumber || value > PdfFillRule.EvenOdd)
                    throw new ArgumentOutOfRangeException(
                        "value", value, ArgumentOutOfRange(PdfFillRule.NonzeroWindingNumber, PdfFillRule.EvenOdd));

                temp_provider.FillRule = value;
            }
        }

        internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider fillFormatProvider)
        {
            PdfFillFormatData data;
            if (fillFormatProvider != null)
            {
                // IsApplied and Rule are copied first, then the fill data is assigned last.
                provider.FillIsApplied = fillFormatProvider.FillIsApplied;
                provider.FillRule = fillFormatProvider.FillRule;
                PdfDocument document = provider.Document;
                PdfDocument sourceDocument = fillFormatProvider.Document;
                // Across documents, the source fill data is deep-cloned through a clone session.
                // Within one document, the provider's cached fill data is used.
                if (document != sourceDocument)
                    data = fillFormatProvider.FormatData.Fill.Clone(document.BeginClone(sourceDocument));
                else
                    data = PdfFormatHelper.GetCachedFillFormatData(fillFormatProvider);

                if (fillFormatProvider.FormatData.DeviceIndependent.AlphaSource)
                {
                    // Sealed data is cloned before its alpha is changed, so the cached instance
                    // stays unmodified. For example, alpha 0.25 becomes 0.75.
                    if (data.IsSealed)
                        data = data.Clone(null);

                    data.Alpha = 1 - data.Alpha;
                }
            }
            else
                data = PdfFillFormatData.Initial;

            provider.FillData = data;
        }

        internal static void SetData(IPdfContentFormatProvider provider, PdfFillFormat fillFormat)
        {
            SetData(provider, fillFormat != null ? fillFormat.provider : null);
        }
    }
}
