/*
 * Wraps an ICCBased color space array whose second element is a profile stream, reading N,
 * Alternate and Range from that stream's dictionary. New spaces are made either from
 * caller-supplied profile bytes or from the built-in CMYK profile. The Flate-encoded bytes of that
 * CMYK profile are kept in a static field and shared by every later CMYK stream. GetData returns
 * the profile either still zlib-encoded or fully decoded, and the flag it reports matches the one
 * that Create accepts. RGB conversion first tries the declared Alternate, then a device space
 * chosen by N.
 */
using System.Diagnostics;
using System.IO;
using System.Threading;
using RalsaLin.Drawing;
using RalsaLin.IO;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
namespace RalsaLin.Pdf.Content.Colors
{
    sealed class PdfICCBasedColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo StreamItemInfo = new PdfArrayItemInfo(PdfValueTypes.Stream, 157, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo NEntryInfo = new PdfDictionaryEntryInfo("N", PdfValueTypes.Number, 157, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo AlternateEntryInfo = new PdfDictionaryEntryInfo("Alternate", PdfValueTypes.Name | PdfValueTypes.Array, 158, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfDictionaryEntryInfo RangeEntryInfo = new PdfDictionaryEntryInfo("Range", PdfValueTypes.Array, 158, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static PdfStreamMemoryDataSource? cmyk;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfColorValue? initialValue;

        #region PdfColorSpace -------------------------------------------------------------
        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.ICCBased;

        /// <summary>
        /// Read from the required N entry on every access.
        /// </summary>
        public override int ColorantCount => Parameters.GetValue<PdfInteger>(NEntryInfo).Value;

        internal override DoubleInterval[] Range
        {
            get
            {
                // Without a Range entry the base class's default is used. Otherwise numbers are
                // taken in pairs; for example, [0 100 -128 127 -128 127] gives the three intervals
                // 0..100, -128..127 and -128..127. An odd trailing number is ignored because the
                // count is halved with integer division.
                var a = (PdfArray?)Parameters[RangeEntryInfo];

                if (a == null)
                {
                    return base.Range;
                }

                // Reuses a number collection already attached to the array, if there is one,
                // rather than wrapping the array again.
                var n = a.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(a, null!);
                var r = new DoubleInterval[n.Count / 2];

                for (int i = 0, k = 0; i < r.Length; i++, k += 2)
                {
                    r[i] = new DoubleInterval(n[k], n[k + 1], true);
                }

                return r;
            }
        }

        internal override PdfColorValue InitialValue
        {
            get
            {
                // Computed once and cached. Each colorant is AdjustColorant(0, range[i]); when
                // every result is zero the shared initial constant for that count is used, and
                // otherwise a value holding the adjusted components is built.
                if (initialValue == null)
                {
                    var range = Range;

                    switch (ColorantCount)
                    {
                        case 1:
                            {
                                var c = AdjustColorant(0, range[0]);

                                initialValue = c != 0 ? new PdfColorValue1(c) : PdfColorValueInitial.Colorants1;
                                break;
                            }

                        case 3:
                            {
                                var c1 = AdjustColorant(0, range[0]);
                                var c2 = AdjustColorant(0, range[1]);
                                var c3 = AdjustColorant(0, range[2]);

                                initialValue = c1 != 0 || c2 != 0 || c3 != 0 ? new PdfColorValue3(c1, c2, c3) : PdfColorValueInitial.Colorants3;
                                break;
                            }

                        case 4:
                            {
                                var c1 = AdjustColorant(0, range[0]);
                                var c2 = AdjustColorant(0, range[1]);
                                var c3 = AdjustColorant(0, range[2]);
                                var c4 = AdjustColorant(0, range[3]);

                                initialValue = c1 != 0 || c2 != 0 || c3 != 0 || c4 != 0 ? new PdfColorValue4(c1, c2, c3, c4) : PdfColorValueInitial.Colorants4;
                                break;
                            }
                    }
                }

                return initialValue!;
            }
        }

        internal override PdfBasicObject NameOrArray => array;

        internal override PdfBasicCollection Source => array;
        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfDictionary Parameters => ((PdfStream)array[1, StreamItemInfo]!).Dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfColorSpace? Alternate
        {
            get
            {
                var c = Parameters[AlternateEntryInfo];

                // Null when the entry is absent; otherwise it is parsed anew on each access.
                return c == default ? default : PdfColorSpaces.FromNameOrArray(c);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfColorSpace? AlternateDevice
        {
            get
            {
                // Fallback chosen purely by N: 1 gives gray, 3 gives RGB, 4 gives CMYK, and any
                // other count gives null.
                switch (ColorantCount)
                {
                    case 1: return PdfDeviceGrayColorSpace.Instance;
                    case 3: return PdfDeviceRGBColorSpace.Instance;
                    case 4: return PdfDeviceCMYKColorSpace.Instance;
                }

                return null;
            }
        }

        internal static PdfICCBasedColorSpace Create(int n, byte[] data, bool isDataZlibCompressed) => Create(CreateStream(n, data, isDataZlibCompressed));

        internal static PdfICCBasedColorSpace CreateCmyk() => Create(CreateCmykStream());

        private static PdfICCBasedColorSpace Create(PdfStream stream)
        {
            // Builds the two-element array of the family name and the stream's IndirectParent,
            // which is added in place of the stream itself.
            var a = PdfArray.Create(2);

            a.Add(PdfEnum.GetName(PdfColorSpaceFamily.ICCBased));
            a.Add(stream.IndirectParent);

            return new PdfICCBasedColorSpace(a);
        }

        private static PdfStream CreateStream(int n, byte[] data, bool isDataZlibCompressed)
        {
            var s = PdfStream.CreateIndirect();

            // Every created stream declares FlateDecode and carries N. Data that is already
            // zlib-compressed is written in encoded state, so it is stored as given without
            // compressing again. Raw data is written in decoded state, which runs it through the
            // filter.
            s.Filters.AddFilter(PdfFilterType.FlateDecode);
            s.Dictionary.Add(NEntryInfo.Key, PdfInteger.Create(n));

            if (isDataZlibCompressed)
            {
                using (var writer = s.Open(PdfStreamDataMode.Write, PdfStreamDataState.Encoded))
                {
                    writer.Write(data, 0, data.Length);
                }
            }
            else
            {
                using (var writer = s.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                {
                    writer.Write(data, 0, data.Length);
                }

                s.Dictionary.Remove(PdfStream.DLEntryInfo.Key);
            }

            return s;
        }

        private static PdfStream CreateCmykStream()
        {
            var s = PdfStream.CreateIndirect();

            // On the first call the standard CMYK profile is encoded through Flate and its memory
            // source is published with Interlocked.Exchange. If two first calls race, each
            // compresses its own copy and the last exchange wins; either buffer holds the same
            // encoding.
            if (cmyk == null)
            {
                s.Filters.AddFilter(PdfFilterType.FlateDecode);

                using (var w = s.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                {
                    var d = StandardColorProfiles.Cmyk;

                    w.Write(d, 0, d.Length);
                }

                Interlocked.Exchange(ref cmyk, (PdfStreamMemoryDataSource)s.data.source);

                s.DecodedLength = null;
            }
            else
            {
                // Later calls skip compression: they set the filter name, attach the cached
                // encoded source directly and take Length from its byte count.
                var n = PdfEnum.GetName(PdfFilterType.FlateDecode);

                s.Filter = n;
                s.data = new PdfStreamData(n, null) { source = cmyk };
                s.Length = cmyk.Value.Count;
            }

            // Both branches end with N set to 4.
            s.Dictionary.Add(NEntryInfo.Key, PdfInteger.Create(4));

            return s;
        }

        internal PdfICCBasedColorSpace(PdfArray array)
        {
            this.array = array;

            this.array.AttachedObject = this;
        }

        internal byte[] GetData(bool preferCompressed, out bool isDataZlibCompressed)
        {
            // Raw encoded bytes are returned only when the last filter is FlateDecode with
            // predictor 1. In that case DecodedFilterCount is set to the count from GetLast for
            // the read and restored to null in finally, even if the read throws. Any other filter
            // chain falls through and returns fully decoded bytes with the flag set to false.
            var s = Parameters.ParentStream;

            if (preferCompressed)
            {
                var f = s.Filters.GetLast(out var count);

                if (f != null && f.FilterType == PdfFilterType.FlateDecode && ((PdfFlateDecodeFilter)f).Predictor == 1)
                {
                    s.DecodedFilterCount = count;

                    try
                    {
                        isDataZlibCompressed = true;

                        using (var reader = s.Open(PdfStreamDataMode.Read, PdfStreamDataState.Encoded))
                        {
                            return reader.ToArray();
                        }
                    }
                    finally
                    {
                        s.DecodedFilterCount = null;
                    }
                }
            }

            isDataZlibCompressed = false;

            using (var reader = s.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
            {
                return reader.ToArray();
            }
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // The declared Alternate is tried first. If it is absent or its conversion fails, the
            // device space chosen by N is tried. When neither applies the result is NaN and false.
            var a = Alternate;

            if (a != null)
            {
                if (a.TryConvertToRgb(value, out red, out green, out blue))
                {
                    return true;
                }
            }

            a = AlternateDevice;

            if (a != null)
            {
                return a.TryConvertToRgb(value, out red, out green, out blue);
            }

            red = green = blue = double.NaN;

            return false;
        }

        /// <summary>
        /// Colorants are numbered from 1, so index 0 gives "ICC Based Colorant 1".
        /// </summary>
        internal override string GetColorantName(int colorantIndex) => "ICC Based Colorant " + (colorantIndex + 1);

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value) => context.SetFillColor(value, null);

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value) => context.SetLineColor(value, null);
    }
}
