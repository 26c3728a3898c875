/*
 * Lab color space backed by a PDF array whose second item is a parameter dictionary with a
 * required white point and an optional black point and range. The effective ranges, the initial
 * value and a Lab-to-sRGB converter are all derived from that dictionary. The converter is built
 * on first use, and at that moment the array is made deeply read-only so the cached converter
 * cannot drift from its parameters.
 */
using RalsaLin.Office;
using RalsaLin.Office.Drawing.ColorConversion;
using System.Diagnostics;
using System;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Colors
{
    internal sealed class PdfLabColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorValue initialValue;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private LabTosRGBColorConverter converter;

        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.Lab;
        public override int ColorantCount => 3;

        /// <summary>
        /// L* always keeps 0 to 100. a* and b* come from the four-number Range entry as min/max
        /// pairs, so [-50 50 -20 20] gives a* in [-50, 50] and b* in [-20, 20]. Without the entry,
        /// the shared default array is returned.
        /// </summary>
        internal override DoubleInterval[] Range
        {
            get
            {
                var range = GetParameter(Parameters, RangeEntryInfo);
                if (range == null)
                    return defaulRange;

                return new[] { defaulRange[0],
                    new DoubleInterval(range[0], range[1], true),
                    new DoubleInterval(range[2], range[3], true) };
            }
        }

        /// <summary>
        /// Zero is clamped into each range, so an a* range of [10, 20] gives an initial a* of 10.
        /// When all three stay zero, the shared three-colorant initial value is used instead of a
        /// new object. The result is cached after the first read.
        /// </summary>
        internal override PdfColorValue InitialValue
        {
            get
            {
                if (initialValue == null)
                {
                    var range = Range;
                    var l = AdjustColorant(0, range[0]);
                    var a = AdjustColorant(0, range[1]);
                    var b = AdjustColorant(0, range[2]);
                    initialValue = l != 0 || a != 0 || b != 0 ?
                        (PdfColorValue)new PdfColorValue3(l, a, b) :
                        PdfColorValueInitial.Colorants3;
                }
                return initialValue;
            }
        }

        // From PdfColorSpace

        internal override PdfBasicObject NameOrArray => array;

        internal override PdfBasicCollection Source => array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary Parameters => (PdfDictionary)array[1, DictionaryItemInfo];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo WhitePointEntryInfo = new PdfDictionaryEntryInfo(
            "WhitePoint", PdfValueTypes.Array, 156,
            PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BlackPointEntryInfo = new PdfDictionaryEntryInfo(
            "BlackPoint", PdfValueTypes.Array, 156,
            PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RangeEntryInfo = new PdfDictionaryEntryInfo(
            nameof(Range), PdfValueTypes.Array, 156,
            PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly DoubleInterval[] defaulRange = {
            new DoubleInterval(0, 100.0, true),
            new DoubleInterval(-100.0, 100.0, true),
            new DoubleInterval(-100.0, 100.0, true)};

        /// <summary>
        /// Built once, from the white point, the black point if present, and the effective Range,
        /// so clamping and conversion use the same bounds as the rest of the class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal LabTosRGBColorConverter Converter
        {
            get
            {
                if (converter == null)
                {
                    array.SetDeepReadOnly();
                    var parameters = Parameters;
                    converter = new LabTosRGBColorConverter(
                        new ColorVector(GetParameter(parameters, WhitePointEntryInfo)),
                        ColorVector.Create(GetParameter(parameters, BlackPointEntryInfo)),
                        Range);
                }
                return converter;
            }
        }

        internal PdfLabColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        /// <summary>
        /// The source vector is passed by reference to the converter's Clamp before Convert, and
        /// the converted X, Y and Z become red, green and blue. This space always reports success
        /// and reads the first three colorants of the value.
        /// </summary>
        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            var converter = this.Converter;
            var source = new ColorVector(value[0], value[1], value[2]);
            converter.Clamp(ref source);
            var target = converter.Convert(source);

            red = target.X;
            green = target.Y;
            blue = target.Z;
            return true;
        }

        /// <summary>
        /// Any index outside 0 to 2 gives an empty name.
        /// </summary>
        internal override string GetColorantName(int colorantIndex)
        {
            switch (colorantIndex)
            {
                case 0: return "L*";
                case 1: return "a*";
                case 2: return "b*";
                default: return string.Empty;
            }
        }
    }
}
