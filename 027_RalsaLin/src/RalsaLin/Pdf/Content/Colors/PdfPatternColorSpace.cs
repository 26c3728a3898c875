/*
 * Represents the plain Pattern color space as a single shared instance. It is referred to by name
 * and has no colorants. Its color values carry only a pattern: CheckValue demands zero colorants
 * and a non-null Pattern, and the fill and line setters pass the context nothing but that pattern.
 * The ResourceKey getter returns a new default key on every read and discards anything assigned to
 * it. Conversion to RGB always fails.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Colors
{
    internal sealed class PdfPatternColorSpace : PdfColorSpace
    {
        // ----- fields -----

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfName name = PdfEnum.GetName(PdfColorSpaceFamily.Pattern);

        /// <summary>
        /// The only instance, reached through PdfColorSpace.Pattern, because the constructor is
        /// private.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfPatternColorSpace Instance = new PdfPatternColorSpace();


        // ----- properties -----

        internal override bool IsSingleton
        {
            get { return true; }
        }

        internal override PdfResourceKey ResourceKey
        {
            get { return new PdfResourceKey(); }
            // Assignments are ignored, so the key cannot be changed.
            set { }
        }

        public override PdfColorSpaceFamily Family
        {
            get { return PdfColorSpaceFamily.Pattern; }
        }

        public override int ColorantCount
        {
            get { return 0; }
        }

        internal override PdfColorValue InitialValue
        {
            get { return PdfColorValueInitial.Colorants0; }
        }

        internal override PdfBasicObject NameOrArray
        {
            get { return name; }
        }

        internal override PdfBasicCollection Source
        {
            // There is no backing array, so there is no source collection.
            get { return null; }
        }

        #region *** constructors & destructors ***

        private PdfPatternColorSpace()
        {
        }

        #endregion

        #region *** methods      ***

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // A pattern has no RGB equivalent. The outputs are NaN and the result is false.
            red = green = blue = double.NaN;
            return false;
        } // TryConvertToRgb()

        internal override string GetColorantName(int colorantIndex)
        {
            return string.Empty;
        } // GetColorantName()

        internal override bool CheckValue(PdfColorValue value)
        {
            // This reverses the base rule: instead of colorants with no pattern, it requires no
            // colorants and a pattern.
            return value.ColorantCount == 0 && value.Pattern != null;
        } // CheckValue()

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value)
        {
            // A null color value is passed, so only the pattern reaches the content context.
            context.SetFillColor(null, value.Pattern);
        } // SetFillColorValue()

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetLineColor(null, value.Pattern);
        } // SetLineColorValue()
        #endregion

    } // class PdfPatternColorSpace
}
