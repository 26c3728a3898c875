/*
 * Exposes the clipping state (whether a clip is applied, and its fill rule) as a thin view over a
 * shared IPdfContentFormatProvider. It keeps no values of its own. SetData copies both values from
 * another provider, or resets them when the source is null.
 */
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed class PdfClipFormat
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfContentFormatProvider provider;

        internal PdfClipFormat(IPdfContentFormatProvider provider) => this.provider = provider;

        public bool IsApplied { get => provider.ClipIsApplied; set => provider.ClipIsApplied = value; }
        public PdfFillRule Rule { get => provider.ClipRule; set => provider.ClipRule = value; }

        internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider clipFormatProvider)
        {
            if (clipFormatProvider != null)
            {
                provider.ClipIsApplied = clipFormatProvider.ClipIsApplied;
                provider.ClipRule = clipFormatProvider.ClipRule;
            }
            else
            {
                // With no source, the target returns to "no clip" with the nonzero winding rule.
                provider.ClipIsApplied = false;
                provider.ClipRule = PdfFillRule.NonzeroWindingNumber;
            }
        }

        /// <summary>
        /// A null clipFormat passes a null provider, so the target provider is reset rather than
        /// copied.
        /// </summary>
        internal static void SetData(IPdfContentFormatProvider provider, PdfClipFormat clipFormat) => SetData(provider, clipFormat?.provider);
    }
}
