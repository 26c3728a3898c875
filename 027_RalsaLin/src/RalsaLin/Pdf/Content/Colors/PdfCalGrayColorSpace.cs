/*
 * Represents a calibrated gray color space backed by a PDF array whose element at index 1 is its
 * parameter dictionary. The first read of Converter puts that array into deep read-only state,
 * builds a converter from the WhitePoint, BlackPoint and Gamma entries, and caches it.
 * TryConvertToRgb copies the single gray component into all three channels, clamps it, and passes
 * it through that cached converter.
 */
namespace RalsaLin.Pdf.Content.Colors
{
    using Objects;
    using Drawing.ColorConversion;
    using System.Diagnostics;

    /// <summary>Specifies the CalGray color space.</summary>
    internal sealed class PdfCalGrayColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CalGrayTosRGBColorConverter converter;

        /// <summary>Gets the family of a current instance.</summary>
        public override PdfColorSpaceFamily Family
        {
            get { return PdfColorSpaceFamily.CalGray; }
        }

        /// <summary>Gets the number of colorants in a current instance.</summary>
        public override int ColorantCount
        {
            get { return 1; }
        }

        internal override PdfColorValue InitialValue
        {
            get { return PdfColorValueInitial.Colorants1; }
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
        internal CalGrayTosRGBColorConverter Converter
        {
            get
            {
                // The converter is built once, on first use. SetDeepReadOnly is called on the
                // array before its parameters are read, so the array and the converter built from
                // it are fixed together from then on.
                if (converter == null)
                {
                    array.SetDeepReadOnly();

                    var parameters = Parameters;
                    // Gamma is a single number here. When the entry is absent, the
                    // null-conditional passes null to the converter instead of a number.
                    converter = new CalGrayTosRGBColorConverter(
                        new ColorVector(GetParameter(parameters, WhitePointEntryInfo)),
                        ColorVector.Create(GetParameter(parameters, BlackPointEntryInfo)),
                        parameters.GetValue<PdfNumber>(GammaEntryInfo)?.Value);
                }
                return converter;
            }
        }

        /// <summary>
        /// AttachedObject links the array back to this color space, so the array and this wrapper
        /// refer to each other.
        /// </summary>
        internal PdfCalGrayColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // One gray component feeds all three vector channels: for example, 0.5 becomes (0.5,
            // 0.5, 0.5) before clamping. The method always reports success.
            var v = new ColorVector(value[0], value[0], value[0]);
            v.Clamp();
            var rgb = Converter.Convert(v);

            red = rgb.X;
            green = rgb.Y;
            blue = rgb.Z;
            return true;
        }

        /// <summary>
        /// Every colorant index, in range or not, gets the same name, since this space has one
        /// colorant.
        /// </summary>
        internal override string GetColorantName(int colorantIndex)
        {
            return "Calibrated Gray";
        }

        /// <summary>
        /// WhitePoint is required and typed as an array; BlackPoint and Gamma below are optional.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo WhitePointEntryInfo = new PdfDictionaryEntryInfo(
            "WhitePoint", PdfValueTypes.Array, 153, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BlackPointEntryInfo = new PdfDictionaryEntryInfo(
            "BlackPoint", PdfValueTypes.Array, 153, PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo GammaEntryInfo = new PdfDictionaryEntryInfo(
            "Gamma", PdfValueTypes.Number, 153, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
    }
}
