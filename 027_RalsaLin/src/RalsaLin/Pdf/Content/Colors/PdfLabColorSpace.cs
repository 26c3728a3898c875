/*
 * Models a Lab color space stored as a PDF array whose item 1 is a parameter dictionary with a
 * required WhitePoint and an optional BlackPoint and Range. The constructor attaches this instance
 * to the array. Range, InitialValue and Converter read that dictionary when first needed, and
 * InitialValue and Converter cache their results. Before building the converter, the code makes
 * the whole array deep read-only, so later edits cannot change its inputs. TryConvertToRgb clamps
 * each L*, a*, b* triple with that converter and then converts it to red, green and blue.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Drawing.ColorConversion;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Colors
{
    internal sealed class PdfLabColorSpace : PdfColorSpace
    {
        // ----- fields -----

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo WhitePointEntryInfo = new PdfDictionaryEntryInfo("WhitePoint", PdfValueTypes.Array, 156, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BlackPointEntryInfo = new PdfDictionaryEntryInfo("BlackPoint", PdfValueTypes.Array, 156, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RangeEntryInfo = new PdfDictionaryEntryInfo("Range", PdfValueTypes.Array, 156, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Default ranges are 0..100 for L* and -100..100 for a* and b*. This array instance is
        /// returned as-is whenever the dictionary has no Range entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly DoubleInterval[] defaulRange = { new DoubleInterval(0, 100, true), new DoubleInterval(-100, 100, true), new DoubleInterval(-100, 100, true) };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorValue initialValue;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private LabTosRGBColorConverter converter;


        // ----- properties -----

        public override PdfColorSpaceFamily Family
        {
            get { return PdfColorSpaceFamily.Lab; }
        }

        public override int ColorantCount
        {
            get { return 3; }
        }

        internal override DoubleInterval[] Range
        {
            get {
                IList<double> range = GetParameter(Parameters, RangeEntryInfo);
                // The Range entry holds four numbers covering only a* and b*, so L* always keeps
                // 0..100. For example, [-128 127 -128 127] gives -128..127 for both a* and b*.
                return range == null ? defaulRange : new[] { defaulRange[0], new DoubleInterval(range[0], range[1], true), new DoubleInterval(range[2], range[3], true) };
            }
        }

        internal override PdfColorValue InitialValue
        {
            get {
                // The initial color is (0, 0, 0) clamped into the ranges. If a* is limited to
                // 10..50, the result is a new value (0, 10, 0). If all three stay 0, the shared
                // Colorants3 instance is used instead.
                if (initialValue == null) {
                    DoubleInterval[] range = Range;
                    double l = AdjustColorant(0, range[0]);
                    double a = AdjustColorant(0, range[1]);
                    double b = AdjustColorant(0, range[2]);
                    initialValue = l != 0 || a != 0 || b != 0 ? new PdfColorValue3(l, a, b) : (PdfColorValue)PdfColorValueInitial.Colorants3;
                }
                return initialValue;
            }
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
            // Item 1 is required to be a dictionary, which DictionaryItemInfo enforces on read.
            get { return (PdfDictionary)array[1, DictionaryItemInfo]; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal LabTosRGBColorConverter Converter
        {
            get {
                if (converter == null) {
                    // The array is locked before the converter captures its parameters.
                    array.SetDeepReadOnly();
                    PdfDictionary parameters = Parameters;
                    // WhitePoint is required and wrapped directly. BlackPoint may be absent, so it
                    // goes through ColorVector.Create.
                    converter = new LabTosRGBColorConverter(new ColorVector(GetParameter(parameters, WhitePointEntryInfo)), ColorVector.Create(GetParameter(parameters, BlackPointEntryInfo)), Range);
                }

                return converter;
            }
        }


        // ----- constructors & destructors -----

        internal PdfLabColorSpace(PdfArray array)
        {
            this.array = array;
            // Lets the array lead back to this color space through its AttachedObject.
            this.array.AttachedObject = this;
        } // .ctor()


        // ----- methods -----

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            var converter = Converter;
            ColorVector lab = new ColorVector(value[0], value[1], value[2]);
            // Out-of-range inputs are pulled into the converter's limits before conversion, so
            // this method always returns true.
            converter.Clamp(ref lab);
            ColorVector rgb = converter.Convert(lab);
            red = rgb.X;
            green = rgb.Y;
            blue = rgb.Z;
            return true;
        } // TryConvertToRgb()

        internal override string GetColorantName(int colorantIndex)
        {
            switch (colorantIndex) {
                case 0:
                    return "L*";
                case 1:
                    return "a*";
                case 2:
                    return "b*";
            }
            // Indices other than 0, 1 and 2 have no name and yield an empty string.
            return string.Empty;
        } // GetColorantName()
    }
}
