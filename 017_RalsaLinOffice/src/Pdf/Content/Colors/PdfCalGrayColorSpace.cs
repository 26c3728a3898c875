/*
 * Represents a calibrated gray color space that is held as a PDF array and converts its single
 * gray component to RGB. The constructor links the instance to its array. The parameter dictionary
 * at index 1 supplies a required WhitePoint and an optional BlackPoint and Gamma. The first
 * conversion freezes the array, builds a CalGray-to-sRGB converter from those entries and caches
 * it, and every later conversion reuses that converter.
 */
using System;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.ColorConversion;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Colors
{
    //// Calibrated gray color space (PDF 1.1)

    internal sealed class PdfCalGrayColorSpace : PdfColorSpace
    {
        #region private members...

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo WhitePointEntryInfo = new PdfDictionaryEntryInfo("WhitePoint", PdfValueTypes.Array, 153, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BlackPointEntryInfo = new PdfDictionaryEntryInfo("BlackPoint", PdfValueTypes.Array, 153, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo GammaEntryInfo = new PdfDictionaryEntryInfo("Gamma", PdfValueTypes.Number, 153, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private CalGrayTosRGBColorConverter converter;

        #endregion

        #region PdfColorSpace...

        public override PdfColorSpaceFamily Family { get { return PdfColorSpaceFamily.CalGray; } }

        public override int ColorantCount { get { return 1; } }

        internal override PdfColorValue InitialValue { get { return PdfColorValueInitial.Colorants1; } }

        internal override PdfBasicObject NameOrArray { get { return this.array; } }

        internal override PdfBasicCollection Source { get { return this.array; } }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfDictionary Parameters { get { return (PdfDictionary)this.array[1, DictionaryItemInfo]; } }

        #endregion

        internal PdfCalGrayColorSpace(PdfArray array)
        {
            this.array = array;
            // Gives the array a back-reference to this color space object.
            this.array.AttachedObject = this;
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // Gray has one component, so value[0] is copied into all three slots of the vector
            // passed to the converter; for example, gray 0.5 becomes (0.5, 0.5, 0.5) before
            // clamping.
            var a = new ColorVector(value[0], value[0], value[0]);
            a.Clamp();
            var b = this.Converter.Convert(a);
            red = b.X;
            green = b.Y;
            blue = b.Z;
            // Conversion here always reports success, and the output channels are the X, Y and Z
            // of the converted vector.
            return true;
        }

        internal override string GetColorantName(int colorantIndex)
        {
            // The gray space has one colorant, so the same name is returned for any index.
            return "Calibrated Gray";
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal CalGrayTosRGBColorConverter Converter
        {
            get
            {
                if (this.converter == null)
                {
                    // Made deep read-only before the parameters are read. The converter is built
                    // once and never rebuilt, so its inputs are fixed from this point on.
                    this.array.SetDeepReadOnly();

                    var parameters = this.Parameters;

                    var whitePoint = new ColorVector(GetParameter(parameters, WhitePointEntryInfo));
                    var blackPoint = ColorVector.Create(GetParameter(parameters, BlackPointEntryInfo));
                    // Gamma is a single number here. When no number is found, the null-conditional
                    // leaves gamma null and the converter is built without one.
                    var gamma = parameters.GetValue<PdfNumber>(GammaEntryInfo)?.Value;

                    this.converter = new CalGrayTosRGBColorConverter(whitePoint, blackPoint, gamma);
                }

                return this.converter;
            }
        }
    }
}
