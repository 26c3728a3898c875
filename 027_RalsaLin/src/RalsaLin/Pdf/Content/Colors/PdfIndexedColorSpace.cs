/*
 * Wraps an Indexed color space array of base space, highest index and lookup data. It can be built
 * from a palette of colors: the RGB bytes are packed three per entry, and the space collapses to a
 * one-byte-per-entry DeviceGray table when no profile is given and every entry is gray. With a
 * profile it uses a three-component ICCBased base. Reading goes through GetLookup, which decodes a
 * string or stream lookup and caps the usable entry count. GetColors and the cached color table
 * build on it, and RGB conversion picks a table entry and hands it to the base space.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Binary;
using RalsaLin.Drawing;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects;
namespace RalsaLin.Pdf.Content.Colors
{
    sealed class PdfIndexedColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo BaseItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name | PdfValueTypes.Array, 164, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo HiValItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, 164, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo LookupItemInfo = new PdfArrayItemInfo(PdfValueTypes.String | PdfValueTypes.Stream, 164, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfColorSpace? @base;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfColorValue[]? colorTable;

        #region PdfColorSpace -------------------------------------------------------------
        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.Indexed;

        public override int ColorantCount => 1;

        internal override int MaxColorantCount
        {
            // An index has one colorant, so this is usually the base's count; for example, an RGB
            // base reporting 3 gives 3.
            get { return Math.Max(ColorantCount, Base.MaxColorantCount); }
        }

        /// <summary>
        /// One interval from 0 to HiVal; a HiVal of 255 gives 0..255.
        /// </summary>
        internal override DoubleInterval[] Range => new[] { new DoubleInterval(0, HiVal, true) };

        internal override PdfColorValue InitialValue => PdfColorValueInitial.Colorants1;

        internal override PdfBasicObject NameOrArray => array;

        internal override PdfBasicCollection Source => array;
        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int HiVal => array.GetValue<PdfInteger>(2, HiValItemInfo).Value;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfBasicObject Lookup => array[3, LookupItemInfo];

        internal static PdfIndexedColorSpace Create(Color[] palette, byte[]? colorProfile, bool isColorProfileZlibCompressed)
        {
            // Three bytes per palette entry in R, G, B order. Alpha is dropped, and the result of
            // TryGetArgb is not checked.
            var lookup = new byte[palette.Length * 3];
            PdfColorSpace bcs;

            for (int i = 0, k = 0; i < palette.Length; i++, k += 3)
            {
                palette[i].TryGetArgb(out _, out var r, out var g, out var b);

                lookup[k] = r;
                lookup[k + 1] = g;
                lookup[k + 2] = b;
            }

            if (colorProfile == null)
            {
                // Every entry whose three bytes are equal keeps the flag true. The lookup is then
                // compacted in place, keeping every third byte: entries (10,10,10) and
                // (200,200,200) become [10, 200] with a DeviceGray base. An empty palette leaves
                // the flag true, giving an empty gray lookup and a hiVal of -1.
                var g = true;

                for (int i = 0; i < lookup.Length; i += 3)
                {
                    var c = lookup[i];

                    if (lookup[i + 1] != c || lookup[i + 2] != c)
                    {
                        g = false;

                        break;
                    }
                }

                if (g)
                {
                    for (int i = 0, j = 0; i < lookup.Length; i += 3, j++)
                    {
                        lookup[j] = lookup[i];
                    }

                    Array.Resize(ref lookup, lookup.Length / 3);

                    bcs = PdfColorSpace.DeviceGray;
                }
                else
                {
                    bcs = PdfColorSpace.DeviceRGB;
                }
            }
            else
            {
                // With a profile, the base is a three-component ICCBased space even for gray
                // palettes, and the lookup keeps three bytes per entry.
                bcs = PdfICCBasedColorSpace.Create(3, colorProfile, isColorProfileZlibCompressed);
            }

            return Create(bcs, palette.Length - 1, lookup, lookup.Length);
        }

        internal static PdfIndexedColorSpace Create(PdfColorSpace baseColorSpace, int hiVal, byte[] lookup, int lookupCount)
        {
            var a = PdfArray.Create(4);

            a.Add(PdfEnum.GetName(PdfColorSpaceFamily.Indexed));
            a.Add(baseColorSpace.NameOrArray);
            a.Add(PdfInteger.Create(hiVal));
            // Only the first lookupCount bytes are stored, as a hexadecimal string.
            a.Add(PdfString.Create(PdfStringForm.Hexadecimal, new ByteArraySegment(0, lookupCount, lookup)));

            return new PdfIndexedColorSpace(a);
        }

        internal PdfIndexedColorSpace(PdfArray array)
        {
            this.array = array;

            this.array.AttachedObject = this;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfColorSpace Base => @base ?? (@base = PdfColorSpaces.FromNameOrArray(array[1, BaseItemInfo]!));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfColorValue[] ColorTable
        {
            get
            {
                if (colorTable == null)
                {
                    // Each entry reads ColorantCount consecutive bytes and divides them by 255;
                    // the RGB bytes (255, 128, 0) become about (1.0, 0.502, 0.0).
                    var cl = GetLookup(out var n, out var bcs);
                    var ct = new PdfColorValue[n];
                    var c = new double[bcs.ColorantCount];

                    for (int i = 0; i < n; i++)
                    {
                        for (int j = 0; j < c.Length; j++)
                        {
                            c[j] = cl[i * c.Length + j] / 255.0;
                        }

                        ct[i] = PdfColorValue.Create(c, null, false);
                    }

                    colorTable = ct;
                }

                return colorTable;
            }
        }

        internal Color[]? GetColors()
        {
            var lu = GetLookup(out var n, out var bcs);
            var color = new Color[n];
            bool error;

            // Only gray and RGB bases, whether device or ICCBased with N of 1 or 3, produce
            // colors, each with alpha 255; any other base returns null.
            switch (bcs.Family)
            {
                case PdfColorSpaceFamily.DeviceGray:
                case PdfColorSpaceFamily.ICCBased when bcs.ColorantCount == 1:
                    {
                        for (int i = 0; i < color.Length; i++)
                        {
                            var g = lu[i];

                            color[i] = new Color(255, g, g, g);
                        }

                        error = false;
                    }
                    break;

                case PdfColorSpaceFamily.DeviceRGB:
                case PdfColorSpaceFamily.ICCBased when bcs.ColorantCount == 3:
                    {
                        for (int i = 0, k = 0; i < color.Length; i++, k += 3)
                        {
                            color[i] = new Color(255, lu[k], lu[k + 1], lu[k + 2]);
                        }

                        error = false;
                    }
                    break;

                default:
                    error = true;

                    break;
            }

            return error ? null : color;
        }

        internal byte[] GetLookup(out int colorCount, out PdfColorSpace baseColorSpace)
        {
            var hiVal = HiVal;
            baseColorSpace = Base;

            byte[]? lookup = null;

            switch (Lookup)
            {
                case PdfStream s:
                    using (var reader = s.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    {
                        lookup = reader.ToArray();
                    }
                    break;

                case PdfString s:
                    lookup = s.Value.ToArray();
                    break;
            }

            // The count of whole entries in the lookup; Max(1, ...) keeps a zero-colorant base
            // from dividing by zero. The usable count is the smaller of hiVal + 1 and that figure,
            // never below 0. For example, hiVal 255 with an RGB base and a 600-byte lookup gives
            // 200. A lookup that is neither a stream nor a string yields a count of 0 and a null
            // array.
            var available = lookup == null ? 0 : lookup.Length / Math.Max(1, baseColorSpace.ColorantCount);

            colorCount = (int)Math.Max(0L, Math.Min((long)hiVal + 1, available));

            return lookup!;
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // The value is adjusted to 0..HiVal, then rounded by adding 0.5 and truncating, so 2.6
            // selects entry 3. The unsigned comparison rejects negative indexes and any index past
            // the table, which can be shorter than HiVal + 1 when the lookup data is short.
            var i = (int)(AdjustColorant(value[0], new DoubleInterval(0, HiVal, true)) + 0.5);
            var ct = ColorTable;

            if ((uint)i >= (uint)ct.Length)
            {
                red = green = blue = double.NaN;

                return false;
            }

            // The selected table entry, already scaled to 0..1, is converted by the base space.
            return Base.TryConvertToRgb(ct[i], out red, out green, out blue);
        }

        internal override string GetColorantName(int colorantIndex) => "Index";
    }
}
