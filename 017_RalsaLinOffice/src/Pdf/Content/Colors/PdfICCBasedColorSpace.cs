/*
 * Models an ICC-based color space as a two-element array, the family name followed by a stream
 * whose dictionary holds N, an optional Alternate and an optional Range. Instances wrap existing
 * arrays or are built from raw profile bytes. A built-in CMYK profile has its compressed data
 * cached in a static field and shared by later streams. GetData returns profile bytes either fully
 * decoded or, where possible, still zlib-compressed, matching the flag that Create accepts. RGB
 * conversion goes first to the declared alternate and then to the device space whose component
 * count matches N.
 */
namespace RalsaLin.Office.Pdf.Content.Colors
{
    using System;
    using System.Diagnostics;
    using System.Threading;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.IO;
    using RalsaLin.Office.Pdf.Filters;
    using RalsaLin.Office.Pdf.Objects;

    internal sealed class PdfICCBasedColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static PdfStreamMemoryDataSource cmyk = null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo StreamItemInfo = new PdfArrayItemInfo(PdfValueTypes.Stream, 157, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NEntryInfo = new PdfDictionaryEntryInfo("N", PdfValueTypes.Number, 157, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AlternateEntryInfo = new PdfDictionaryEntryInfo("Alternate", PdfValueTypes.Name | PdfValueTypes.Array, 158, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RangeEntryInfo = new PdfDictionaryEntryInfo("Range", PdfValueTypes.Array, 158, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorValue initialValue;

        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.ICCBased;

        /// <summary>
        /// Reads N from the stream dictionary on every call, expecting an integer.
        /// </summary>
        public override int ColorantCount => Parameters.GetValue<PdfInteger>(NEntryInfo).Value;

        internal override DoubleInterval[] Range
        {
            get
            {
                PdfArray array = (PdfArray)this.Parameters[RangeEntryInfo];
                if (array == null)
                    return base.Range;
                // Reuses a number collection already attached to the array if there is one,
                // otherwise wraps the array in a new one.
                PdfNumberCollection array2 = array.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(array, null);
                // Numbers are taken in pairs as the low and high end of each interval. For
                // example, [0 100 -128 127 -128 127] gives three intervals, [0,100], [-128,127]
                // and [-128,127]. With an odd count the last number is dropped, because Count / 2
                // truncates.
                DoubleInterval[] numArray = new DoubleInterval[array2.Count / 2];
                int index1 = 0;
                int index2 = 0;
                while (index1 < numArray.Length)
                {
                    numArray[index1] = new DoubleInterval(array2[index2], array2[index2 + 1], true);
                    ++index1;
                    index2 += 2;
                }
                return numArray;
            }
        }

        internal override PdfColorValue InitialValue
        {
            get
            {
                // For N of 1, 3 or 4, each component starts at 0 passed through AdjustColorant
                // with that component's range. When every result is exactly 0, a shared initial
                // constant is used; otherwise an explicit value is built. For any other N nothing
                // is assigned, so null is returned and the switch runs again on the next call.
                if (this.initialValue == null)
                {
                    switch (this.ColorantCount)
                    {
                        case 1:
                            double num1 = AdjustColorant(0.0, this.Range[0]);
                            this.initialValue = num1 != 0.0 ? new PdfColorValue1(num1) : PdfColorValueInitial.Colorants1;
                            break;
                        case 3:
                            double num2 = AdjustColorant(0.0, this.Range[0]);
                            double num3 = AdjustColorant(0.0, this.Range[1]);
                            double num4 = AdjustColorant(0.0, this.Range[2]);
                            this.initialValue = num2 != 0.0 || num3 != 0.0 || num4 != 0.0 ? new PdfColorValue3(num2, num3, num4) : PdfColorValueInitial.Colorants3;
                            break;
                        case 4:
                            double num5 = AdjustColorant(0.0, this.Range[0]);
                            double num6 = AdjustColorant(0.0, this.Range[1]);
                            double num7 = AdjustColorant(0.0, this.Range[2]);
                            double num8 = AdjustColorant(0.0, this.Range[3]);
                            this.initialValue = num5 != 0.0 || num6 != 0.0 || num7 != 0.0 || num8 != 0.0 ? new PdfColorValue4(num5, num6, num7, num8) : PdfColorValueInitial.Colorants4;
                            break;
                    }
                }
                return this.initialValue;
            }
        }

        internal override PdfBasicObject NameOrArray => this.array;

        internal override PdfBasicCollection Source => this.array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary Parameters => ((PdfStream)this.array[1, StreamItemInfo]).Dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorSpace Alternate
        {
            get
            {
                PdfBasicObject pdfBasicObject = this.Parameters[AlternateEntryInfo];
                if (pdfBasicObject != null)
                    return PdfColorSpaces.FromNameOrArray(pdfBasicObject);
                return null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorSpace AlternateDevice
        {
            get
            {
                switch (this.ColorantCount)
                {
                    case 1:
                        return PdfDeviceGrayColorSpace.Instance;
                    case 3:
                        return (PdfColorSpace)PdfDeviceRGBColorSpace.Instance;
                    case 4:
                        return (PdfColorSpace)PdfDeviceCMYKColorSpace.Instance;
                    default:
                        return null;
                }
            }
        }

        internal static PdfICCBasedColorSpace Create(int n, byte[] data, bool isDataZlibCompressed) => Create(CreateStream(n, data, isDataZlibCompressed));

        internal static PdfICCBasedColorSpace CreateCmyk() => Create(CreateCmykStream());

        private static PdfICCBasedColorSpace Create(PdfStream stream)
        {
            PdfArray array = PdfArray.Create(2);
            array.Add(PdfEnum.GetName(PdfColorSpaceFamily.ICCBased));
            // The stream's indirect parent is added rather than the stream itself, since a PDF
            // stream can only be referenced as an indirect object.
            array.Add(stream.IndirectParent);
            return new PdfICCBasedColorSpace(array);
        }

        private static PdfStream CreateStream(int n, byte[] data, bool isDataZlibCompressed)
        {
            PdfStream stream = PdfStream.CreateIndirect();
            // The Flate filter is declared before writing. Bytes already zlib-compressed are
            // written in encoded state and stored as-is, while plain bytes are written in decoded
            // state for the stream to compress.
            stream.Filters.AddFilter(PdfFilterType.FlateDecode);
            stream.Dictionary.Add(NEntryInfo.Key, PdfInteger.Create(n));
            if (isDataZlibCompressed)
            {
                using (var ds = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Encoded))
                    ds.Write(data, 0, data.Length);
            }
            else
            {
                using (var ds = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                    ds.Write(data, 0, data.Length);
                stream.Dictionary.Remove(PdfStream.DLEntryInfo.Key);
            }
            return stream;
        }

        private static PdfStream CreateCmykStream()
        {
            PdfStream pdfStream = PdfStream.CreateIndirect();
            // Only the first call compresses the profile. Later calls give a fresh stream the
            // cached data source, setting Filter and Length by hand without compressing again.
            // Every call returns a new stream object, and each path adds N = 4.
            if (PdfICCBasedColorSpace.cmyk == null)
            {
                pdfStream.Filters.AddFilter(PdfFilterType.FlateDecode);
                using (var ds = pdfStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                {
                    byte[] profile = StandardColorProfiles.Cmyk;
                    ds.Write(profile, 0, profile.Length);
                }
                // The data source is published with Interlocked.Exchange. If two first calls race,
                // both compress and the last exchange is the one kept.
                Interlocked.Exchange(ref PdfICCBasedColorSpace.cmyk, (PdfStreamMemoryDataSource)pdfStream.data.source);
                pdfStream.DecodedLength = null;
            }
            else
            {
                PdfName name = PdfEnum.GetName(PdfFilterType.FlateDecode);
                pdfStream.Filter = name;
                pdfStream.data = new PdfStreamData(name, null)
                {
                    source = PdfICCBasedColorSpace.cmyk
                };
                pdfStream.Length = PdfICCBasedColorSpace.cmyk.Value.Count;
            }
            pdfStream.Dictionary.Add(NEntryInfo.Key, PdfInteger.Create(4));
            return pdfStream;
        }

        internal PdfICCBasedColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        internal byte[] GetData(bool preferCompressed, out bool isDataZlibCompressed)
        {
            PdfStream stream = Parameters.ParentStream;
            if (preferCompressed)
            {
                int filterCount;
                PdfFilter filter = stream.Filters.GetLast(out filterCount);
                // The raw compressed bytes can be handed out only when the last filter is Flate
                // with predictor 1, so that a plain zlib reader can undo them.
                if (filter != null && filter.FilterType == PdfFilterType.FlateDecode && ((PdfFlateDecodeFilter)filter).Predictor == 1)
                {
                    // The count from GetLast is set only for this read. The finally block resets
                    // it to null even if reading throws, so later opens of the stream behave as
                    // before.
                    stream.DecodedFilterCount = filterCount;
                    try
                    {
                        isDataZlibCompressed = true;
                        using (var s = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Encoded))
                            return s.ToArray();
                    }
                    finally
                    {
                        stream.DecodedFilterCount = null;
                    }
                }
            }
            // Reached when compressed output is not requested or the filter chain does not
            // qualify. The fully decoded profile is returned with the flag false.
            isDataZlibCompressed = false;
            using (var s = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                return s.ToArray();
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // The value is passed unchanged to whichever space is used. For example, with N = 4
            // and no Alternate entry, DeviceCMYK does the conversion.
            PdfColorSpace pdfColorSpace = Alternate;
            if (pdfColorSpace != null && pdfColorSpace.TryConvertToRgb(value, out red, out green, out blue))
                return true;
            pdfColorSpace = AlternateDevice;
            if (pdfColorSpace != null)
                return pdfColorSpace.TryConvertToRgb(value, out red, out green, out blue);
            red = green = blue = double.NaN;
            return false;
        }

        /// <summary>
        /// Numbering is 1-based, so index 0 yields "ICC Based Colorant 1".
        /// </summary>
        internal override string GetColorantName(int colorantIndex) => "ICC Based Colorant " + (colorantIndex + 1);

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value) => context.SetFillColor(value, null);

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value) => context.SetLineColor(value, null);
    }
}
