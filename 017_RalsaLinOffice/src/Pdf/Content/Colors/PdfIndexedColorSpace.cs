/*
 * Models an indexed color space over a four-element array: the family name, the base space, the
 * highest index (HiVal) and a lookup table held as a string or a stream. The palette factory packs
 * colors into RGB byte triplets. It falls back to one byte per entry with a DeviceGray base when
 * every entry is gray and no profile is given, and uses a 3-component ICC base when a profile is
 * supplied. GetLookup is shared by the color table, GetColors and any outside caller; it limits
 * the number of entries to both HiVal and the bytes actually present. RGB conversion rounds the
 * single index component, clamps it to the table and lets the base space convert the entry.
 */
namespace RalsaLin.Office.Pdf.Content.Colors
{
    using System;
    using System.Diagnostics;
    using RalsaLin.Office.Binary;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.IO;
    using RalsaLin.Office.Pdf.Objects;

    internal sealed class PdfIndexedColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo BaseItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name | PdfValueTypes.Array, 164, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo HiValItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, 164, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo LookupItemInfo = new PdfArrayItemInfo(PdfValueTypes.String | PdfValueTypes.Stream, 164, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorSpace @base;

        /// <summary>
        /// Filled once from the lookup on first use and kept. Later changes to the array are not
        /// reflected.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorValue[] colorTable;

        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.Indexed;

        public override int ColorantCount => 1;

        internal override int MaxColorantCount => Math.Max(this.ColorantCount, this.Base.MaxColorantCount);

        /// <summary>
        /// The only component is an index from 0 to HiVal.
        /// </summary>
        internal override DoubleInterval[] Range => new DoubleInterval[] { new DoubleInterval(0, this.HiVal, true) };

        internal override PdfColorValue InitialValue => PdfColorValueInitial.Colorants1;

        internal override PdfBasicObject NameOrArray => this.array;

        internal override PdfBasicCollection Source => this.array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int HiVal => this.array.GetValue<PdfInteger>(2, HiValItemInfo).Value;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject Lookup => this.array[3, LookupItemInfo];

        internal static PdfIndexedColorSpace Create(Color[] palette, byte[] colorProfile, bool isColorProfileZlibCompressed)
        {
            byte[] lookup = new byte[palette.Length * 3];
            for (int i = 0, j = 0; i < palette.Length; i++)
            {
                // Only red, green and blue are kept: alpha is dropped and the result of TryGetArgb
                // is not checked.
                palette[i].TryGetArgb(out byte alpha, out byte red, out byte green, out byte blue);
                lookup[j] = red;
                lookup[j + 1] = green;
                lookup[j + 2] = blue;
                j += 3;
            }
            PdfColorSpace baseColorSpace;
            if (colorProfile == null)
            {
                // The palette counts as gray only if every triplet has equal bytes. For example,
                // (10,10,10) and (200,200,200) compact to the lookup [10, 200]. An empty palette
                // also counts as gray.
                bool isGray = true;
                for (int i = 0; i < lookup.Length; i += 3)
                {
                    byte c = lookup[i];
                    if (lookup[i + 1] != c || lookup[i + 2] != c)
                    {
                        isGray = false;
                        break;
                    }
                }
                if (isGray)
                {
                    // Compacting in place is safe because the write position j = i / 3 never
                    // passes the read position i.
                    for (int i = 0, j = 0; i < lookup.Length; i += 3, j++)
                        lookup[j] = lookup[i];
                    Array.Resize(ref lookup, lookup.Length / 3);
                    baseColorSpace = PdfColorSpace.DeviceGray;
                }
                else
                {
                    baseColorSpace = PdfColorSpace.DeviceRGB;
                }
            }
            else
            {
                // The profile is declared with 3 components because the lookup always holds RGB
                // triplets on this path, and no gray compaction is done.
                baseColorSpace = PdfICCBasedColorSpace.Create(3, colorProfile, isColorProfileZlibCompressed);
            }
            // HiVal is the palette length minus one, so an empty palette gives -1.
            return Create(baseColorSpace, palette.Length - 1, lookup, lookup.Length);
        }

        internal static PdfIndexedColorSpace Create(PdfColorSpace baseColorSpace, int hiVal, byte[] lookup, int lookupCount)
        {
            PdfArray array = PdfArray.Create(4);
            array.Add(PdfEnum.GetName(PdfColorSpaceFamily.Indexed));
            array.Add(baseColorSpace.NameOrArray);
            array.Add(PdfInteger.Create(hiVal));
            // Only the first lookupCount bytes are stored, written as a hexadecimal string.
            array.Add(PdfString.Create(PdfStringForm.Hexadecimal, new ByteArraySegment(0, lookupCount, lookup)));
            return new PdfIndexedColorSpace(array);
        }

        internal PdfIndexedColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfColorSpace Base => this.@base ?? (this.@base = PdfColorSpaces.FromNameOrArray(this.array[1, BaseItemInfo]));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorValue[] ColorTable
        {
            get
            {
                if (this.colorTable == null)
                {
                    byte[] lookup = GetLookup(out int colorCount, out PdfColorSpace baseColorSpace);
                    this.colorTable = new PdfColorValue[colorCount];
                    double[] components = new double[baseColorSpace.ColorantCount];
                    for (int i = 0; i < colorCount; i++)
                    {
                        for (int j = 0; j < components.Length; j++)
                            components[j] = lookup[i * components.Length + j] / 255.0;
                        this.colorTable[i] = PdfColorValue.Create(components, null, false);
                    }
                }
                return this.colorTable;
            }
        }

        internal Color[] GetColors()
        {
            byte[] lookup = GetLookup(out int colorCount, out PdfColorSpace baseColorSpace);
            Color[] result = new Color[colorCount];
            PdfColorSpaceFamily family = baseColorSpace.Family;
            // Gray-like bases give one byte per color and RGB-like bases give three. Every color
            // produced is fully opaque.
            if (family == PdfColorSpaceFamily.DeviceGray || family == PdfColorSpaceFamily.ICCBased && baseColorSpace.ColorantCount == 1)
            {
                for (int i = 0; i < result.Length; i++)
                {
                    byte c = lookup[i];
                    result[i] = new Color(255, c, c, c);
                }
            }
            else if (family == PdfColorSpaceFamily.DeviceRGB || family == PdfColorSpaceFamily.ICCBased && baseColorSpace.ColorantCount == 3)
            {
                for (int i = 0, j = 0; i < result.Length; i++, j += 3)
                    result[i] = new Color(255, lookup[j], lookup[j + 1], lookup[j + 2]);
            }
            else
            {
                result = null; // unsupported palette base colorspace
            }
            return result;
        }

        internal byte[] GetLookup(out int colorCount, out PdfColorSpace baseColorSpace)
        {
            int hiVal = this.HiVal;
            baseColorSpace = this.Base;
            byte[] data = null;
            PdfBasicObject lookup = this.Lookup;
            if (((object)lookup) is PdfStream stream)
            {
                using (var s = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    data = s.ToArray();
            }
            else if (((object)lookup) is PdfString str)
                data = str.Value.ToArray();
            // Counts the whole entries present in the data. Math.Max guards against a base that
            // reports zero colorants. For example, an RGB base with 600 bytes gives 200 entries,
            // so HiVal 255 is cut to 200 colors.
            int available = data == null ? 0 : data.Length / Math.Max(1, baseColorSpace.ColorantCount);
            // A negative HiVal gives 0 colors. The long arithmetic keeps HiVal + 1 from
            // overflowing.
            colorCount = hiVal < 0 ? 0 : (int)Math.Min((long)hiVal + 1, available);
            return data;
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            PdfColorValue[] table = this.ColorTable;
            // An empty table, from missing lookup data or a negative HiVal, yields NaN and false.
            if (table.Length == 0)
            {
                red = green = blue = double.NaN;
                return false;
            }
            // After AdjustColorant over [0, HiVal], adding 0.5 and truncating rounds to the
            // nearest index. For example, 2.6 becomes 3 when AdjustColorant leaves it unchanged.
            // The index is then clamped to the table, which can be shorter than HiVal + 1.
            int index = (int)(AdjustColorant(value[0], new DoubleInterval(0, this.HiVal, true)) + 0.5);
            index = Math.Max(0, Math.Min(index, table.Length - 1));
            return this.Base.TryConvertToRgb(table[index], out red, out green, out blue);
        }

        internal override string GetColorantName(int colorantIndex) => "Index";
    }
}
