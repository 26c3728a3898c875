/*
 * Represents a calibrated RGB color space backed by a PDF array whose element at index 1 holds its
 * parameter dictionary. The first read of Converter puts the array into deep read-only state and
 * builds a converter from WhitePoint, BlackPoint, Gamma and Matrix. That converter is cached and
 * used for every later conversion. TryConvertToRgb clamps the three colorant values and runs them
 * through it.
 */
namespace RalsaLin.Pdf.Content.Colors
{
    using Objects;
    using Drawing.ColorConversion;
    using System.Diagnostics;

    /// <summary>Specifies the CalRGB color space.</summary>
    internal sealed class PdfCalRGBColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CalRGBTosRGBColorConverter converter;

        /// <summary>Gets the family of a current instance.</summary>
        public override PdfColorSpaceFamily Family
        {
            get { return PdfColorSpaceFamily.CalRGB; }
        }

        /// <summary>Gets the number of colorants in a current instance.</summary>
        public override int ColorantCount
        {
            get { return 3; }
        }

        internal override PdfColorValue InitialValue
        {
            get { return PdfColorValueInitial.Colorants3; }
        }

        internal override PdfBasicObject NameOrArray
        {
            get { return array; }
        }

        internal override PdfBasicCollection Source
        {
            get { return array; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary Parameters
        {
            get { return array.GetValue<PdfDictionary>(1, DictionaryItemInfo); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CalRGBTosRGBColorConverter Converter
        {
            get
            {
                // The converter is built once. The array is switched to deep read-only before its
                // parameters are read, keeping it in the state the cached converter came from.
                if (converter == null)
                {
                    array.SetDeepReadOnly();

                    var parameters = Parameters;
                    // Unlike the gray space, Gamma is read as an array and turned into a
                    // ColorVector here. The optional BlackPoint, Gamma and Matrix entries go
                    // through the Create factories, while the required WhitePoint goes straight to
                    // the ColorVector constructor.
                    converter = new CalRGBTosRGBColorConverter(
                        new ColorVector(GetParameter(parameters, WhitePointEntryInfo)),
                        ColorVector.Create(GetParameter(parameters, BlackPointEntryInfo)),
                        ColorVector.Create(GetParameter(parameters, GammaEntryInfo)),
                        ColorMatrix.Create(GetParameter(parameters, MatrixEntryInfo)));
                }
                return converter;
            }
        }

        /// <summary>
        /// AttachedObject links the array back to this color space, so each refers to the other.
        /// </summary>
        internal PdfCalRGBColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // Components 0 to 2 of the value are taken as red, green and blue. They are clamped
            // before conversion, and the method always reports success.
            var v = new ColorVector(value[0], value[1], value[2]);
            v.Clamp();
            var rgb = Converter.Convert(v);

            red = rgb.X;
            green = rgb.Y;
            blue = rgb.Z;
            return true;
        }

        internal override string GetColorantName(int colorantIndex)
        {
            // Indices 0 to 2 name the three calibrated channels. Any other index, negative ones
            // included, yields an empty string instead of an error.
            switch (colorantIndex)
            {
                case 0:
                    return "Calibrated Red";
                case 1:
                    return "Calibrated Green";
                case 2:
                    return "Calibrated Blue";
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Only WhitePoint is required; the three entries after it are optional, and all four are
        /// typed as arrays.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo WhitePointEntryInfo = new PdfDictionaryEntryInfo(
            "WhitePoint", PdfValueTypes.Array, 154, PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BlackPointEntryInfo = new PdfDictionaryEntryInfo(
            "BlackPoint", PdfValueTypes.Array, 154, PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo GammaEntryInfo = new PdfDictionaryEntryInfo(
            "Gamma", PdfValueTypes.Array, 154, PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MatrixEntryInfo = new PdfDictionaryEntryInfo(
            "Matrix", PdfValueTypes.Array, 154, PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);
    }
}
