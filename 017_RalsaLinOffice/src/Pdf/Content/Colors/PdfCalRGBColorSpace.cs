/*
 * Represents a calibrated RGB color space stored as a PDF array and converts its three components
 * to RGB. Element 1 of the array is the parameter dictionary. It is read for a required WhitePoint
 * and for optional BlackPoint, Gamma and Matrix arrays. On first use, the Converter property
 * freezes the array, builds a CalRGB-to-sRGB converter from those four entries and caches it.
 * Every later TryConvertToRgb call goes through that cached converter.
 */
namespace RalsaLin.Office.Pdf.Content.Colors
{
    using System.Diagnostics;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.Drawing.ColorConversion;
    using RalsaLin.Office.Pdf.Objects;

    //// Calibrated RGB color space (PDF 1.1)

    internal sealed class PdfCalRGBColorSpace : PdfColorSpace
    {
        #region private members...

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo WhitePointEntryInfo = new PdfDictionaryEntryInfo("WhitePoint", PdfValueTypes.Array, 154, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BlackPointEntryInfo = new PdfDictionaryEntryInfo("BlackPoint", PdfValueTypes.Array, 154, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo GammaEntryInfo = new PdfDictionaryEntryInfo("Gamma", PdfValueTypes.Array, 154, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MatrixEntryInfo = new PdfDictionaryEntryInfo("Matrix", PdfValueTypes.Array, 154, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private CalRGBTosRGBColorConverter converter;

        #endregion

        #region PdfColorSpace...

        public override PdfColorSpaceFamily Family { get { return PdfColorSpaceFamily.CalRGB; } }

        public override int ColorantCount { get { return 3; } }

        internal override PdfColorValue InitialValue { get { return PdfColorValueInitial.Colorants3; } }

        internal override PdfBasicObject NameOrArray { get { return this.array; } }

        internal override PdfBasicCollection Source { get { return this.array; } }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfDictionary Parameters { get { return (PdfDictionary)this.array[1, DictionaryItemInfo]; } }

        #endregion

        internal PdfCalRGBColorSpace(PdfArray array)
        {
            this.array = array;
            // Links the array back to this color space.
            this.array.AttachedObject = this;
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // Indices 0 to 2 are read as red, green and blue, so value must hold at least three
            // components. The vector is clamped before it reaches the converter.
            var a = new ColorVector(value[0], value[1], value[2]);
            a.Clamp();
            var b = this.Converter.Convert(a);
            red = b.X;
            green = b.Y;
            blue = b.Z;
            // Conversion never fails here, so true is always returned.
            return true;
        }

        internal override string GetColorantName(int colorantIndex)
        {
            switch (colorantIndex)
            {
                case 0: return "Calibrated Red";
                case 1: return "Calibrated Green";
                case 2: return "Calibrated Blue";
                // Indices outside 0 to 2 get an empty name rather than an exception.
                default: return string.Empty;
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal CalRGBTosRGBColorConverter Converter
        {
            get
            {
                if (this.converter == null)
                {
                    // Freezes the array before reading the parameters, because the converter built
                    // below is cached and never rebuilt.
                    this.array.SetDeepReadOnly();

                    var parameters = this.Parameters;

                    var whitePoint = new ColorVector(GetParameter(parameters, WhitePointEntryInfo));
                    var blackPoint = ColorVector.Create(GetParameter(parameters, BlackPointEntryInfo));
                    // The optional Gamma and Matrix arrays go through the Create factories, like
                    // BlackPoint, while the required WhitePoint uses the ColorVector constructor
                    // directly.
                    var gamma = ColorVector.Create(GetParameter(parameters, GammaEntryInfo));
                    var matrix = ColorMatrix.Create(GetParameter(parameters, MatrixEntryInfo));

                    this.converter = new CalRGBTosRGBColorConverter(whitePoint, blackPoint, gamma, matrix);
                }

                return this.converter;
            }
        }
    }
}
