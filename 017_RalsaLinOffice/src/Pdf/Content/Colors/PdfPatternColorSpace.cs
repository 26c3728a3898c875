/*
 * Shared singleton for the bare Pattern color space, which has no colorants. Its values carry only
 * a pattern, so it has no RGB conversion, no colorant names and no source array. Fill and line
 * colors are written as a null colorant list together with the value's pattern.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Content.Patterns;

namespace RalsaLin.Office.Pdf.Content.Colors
{
    internal sealed class PdfPatternColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfPatternColorSpace Instance = new PdfPatternColorSpace();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfName name;

        private PdfPatternColorSpace()
        {
            name = PdfEnum.GetName(PdfColorSpaceFamily.Pattern);
        }

        internal override bool IsSingleton => true;
        /// <summary>
        /// Always reports the default key and ignores assignments, so the one shared instance is
        /// never tied to a key from a particular resource dictionary.
        /// </summary>
        internal override PdfResourceKey ResourceKey { get => default(PdfResourceKey); set { } }

        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.Pattern;
        public override int ColorantCount => 0;

        internal override PdfColorValue InitialValue => PdfColorValueInitial.Colorants0;

        /// <summary>
        /// A pattern cannot be reduced to one RGB color here, so the outputs are NaN and the method
        /// returns false.
        /// </summary>
        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            red = green = blue = double.NaN;
            return false;
        }

        internal override string GetColorantName(int colorantIndex)
        {
            return string.Empty;
        }

        // From PdfColorSpace

        internal override PdfBasicObject NameOrArray => name;

        internal override PdfBasicCollection Source => null;

        /// <summary>
        /// Inverts the base rule: a valid value has no colorants and must carry a pattern.
        /// </summary>
        internal override bool CheckValue(PdfColorValue value)
        {
            return value.ColorantCount == 0 && value.Pattern != null;
        }

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetFillColor(null, value.Pattern);
        }

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetLineColor(null, value.Pattern);
        }
    }
}
