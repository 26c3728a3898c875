/*
 * Loads metrics for the standard fonts from embedded AFM-style resources and caches one
 * PdfStandardFontInfo per font name. ReadStandardFontInfo reads the resource line by line and
 * splits each line into a key and a value. The CharMetrics section becomes a PdfSimpleFontWidths,
 * kerning data is skipped, and any other key may set a field of a new font descriptor or pick the
 * encoding. The cached descriptor is made deep read-only, so callers that need one to change take
 * a copy through CreateFontDescriptor. TryGetReplacementFontFace separately maps a font name value
 * to a system family and style.
 */
namespace RalsaLin.Pdf.Content.Text
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Text;
    using System.Threading;
    using RalsaLin.Compression;
    using RalsaLin.Pdf.Objects;

    internal sealed class PdfStandardFontInfo
    {
        public PdfStandardFontInfo(PdfSimpleFontWidths widths, PdfFontDescriptor fontDescriptor, PdfSimpleFontEncoding encoding)
        {
            // Freezes the descriptor's dictionary so the cached instance is the same for every
            // caller.
            fontDescriptor.Dictionary.SetDeepReadOnly();

            this.Widths = widths;
            this.FontDescriptor = fontDescriptor;
            this.Encoding = encoding;
        }

        public PdfSimpleFontWidths Widths { get; }

        public PdfFontDescriptor FontDescriptor { get; }

        public PdfSimpleFontEncoding Encoding { get; }

        /// <summary>
        /// Returns a descriptor attached to a clone of the frozen dictionary, for callers that need
        /// their own object instead of the cached one.
        /// </summary>
        public PdfFontDescriptor CreateFontDescriptor()
        {
            return this.FontDescriptor.Dictionary.Clone(true).GetOrCreateAttachedObject<PdfFontDescriptor>();
        }
    }

    internal static class PdfStandardFonts
    {
        public static bool TryGetReplacementFontFace(this PdfStandardFontName baseFont, out string familyName, out bool isItalic, out bool isBold)
        {
            // Only enum values 1 through 12 have a replacement; they are read as three families of
            // four styles each.
            if ((uint)baseFont < 1 || (uint)baseFont > 12)
            {
                familyName = null;
                isItalic = false;
                isBold = false;
                return false;
            }

            // Index divided by 4 picks the family and the remainder picks the style: 0 regular, 1
            // bold, 2 italic, 3 bold italic. For example, value 6 gives index 5, family 1 (Arial)
            // and style 1 (bold). For in-range inputs neither default branch is reached.
            int index = (int)baseFont - 1;
            switch (index / 4)
            {
                case 0:
                    familyName = "Times New Roman";
                    break;
                case 1:
                    familyName = "Arial";
                    break;
                case 2:
                    familyName = "Courier New";
                    break;
                default:
                    familyName = null;
                    break;
            }

            switch (index % 4)
            {
                case 0:
                    isItalic = false;
                    isBold = false;
                    break;
                case 1:
                    isItalic = false;
                    isBold = true;
                    break;
                case 2:
                    isItalic = true;
                    isBold = false;
                    break;
                case 3:
                    isItalic = true;
                    isBold = true;
                    break;
                default:
                    isItalic = false;
                    isBold = false;
                    break;
            }

            return true;
        }

        /// <summary>
        /// One slot per enum value, indexed by the value itself.
        /// </summary>
        private static readonly PdfStandardFontInfo[] infos = new PdfStandardFontInfo[global::RalsaLin.EnumHelper.GetLength<PdfStandardFontName>()];

        /// <summary>
        /// Unknown gives null. The first call for a name parses its resource. If two threads both
        /// see an empty slot, each parses the resource and returns the instance it built, and the
        /// slot keeps the one stored last; later callers share that instance.
        /// </summary>
        public static PdfStandardFontInfo GetInfo(this PdfStandardFontName name)
        {
            if (name == PdfStandardFontName.Unknown) return null;

            PdfStandardFontInfo result = infos[(int)name];
            if (result == null)
            {
                Interlocked.Exchange(ref infos[(int)name], result = ReadStandardFontInfo(name));
            }

            return result;
        }

        private static PdfStandardFontInfo ReadStandardFontInfo(PdfStandardFontName name)
        {
            Stream stream = EnumHelper.GetManifestResourceStream(name);
            PdfSimpleFontEncoding encoding = null;
            PdfSimpleFontWidths widths = null;
            // Flags start from None and are then built up from IsFixedPitch and EncodingScheme.
            PdfFontDescriptor descriptor = PdfFontDescriptor.Create();
            descriptor.Flags = PdfFontDescriptorFlags.None;
            using (TextReader reader = new StreamReader(stream, Encoding.ASCII))
            {
                string value;
                while ((value = reader.ReadLine()) != null)
                {
                    // Lines whose key is neither section marker go to ReadFontDescriptorAttribute,
                    // which ignores keys it does not list.
                    KeyValuePair<string, string> kvp = GetKeyValuePair(value.Trim());
                    switch (kvp.Key)
                    {
                        case "StartCharMetrics":
                            // The metrics section is consumed here up to its end marker, so its
                            // lines never reach the key switch.
                            widths = ReadCharMetrics(reader);
                            break;
                        case "StartKernData":
                            ReadKernData(reader);
                            break;
                        default:
                            ReadFontDescriptorAttribute(descriptor, kvp.Key, kvp.Value, ref encoding);
                            break;
                    }
                }
            }

            // Without an Ascender line, the bounding box's top and bottom are used instead, and
            // Descent is overwritten from the box even if a Descender line set it.
            if (!descriptor.Ascent.HasValue)
            {
                PdfRectangle boundingBox = descriptor.FontBBox;
                descriptor.Ascent = boundingBox.Top;
                descriptor.Descent = boundingBox.Bottom;
            }

            return new PdfStandardFontInfo(widths, descriptor, encoding);
        }

        private static void ReadFontDescriptorAttribute(
            PdfFontDescriptor fontDescriptor,
            string key,
            string value,
            ref PdfSimpleFontEncoding encoding)
        {
            // Numbers are parsed with the invariant culture, so a value like "-12.5" reads the
            // same under any locale; a malformed number throws.
            switch (key)
            {
                case "FontName":
                    fontDescriptor.FontName = new PdfFontName(value);
                    break;
                case "FamilyName":
                    fontDescriptor.FontFamily = value;
                    break;
                case "Weight":
                    // An unrecognised weight name falls back to Normal.
                    fontDescriptor.FontWeight = (PdfName.Create(value).GetEnum<PdfFontWeight>() ?? PdfFontWeight.Normal);
                    break;
                case "ItalicAngle":
                    fontDescriptor.ItalicAngle = double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "IsFixedPitch":
                    // bool.Parse accepts only true or false text, ignoring case; true adds
                    // FixedPitch and false leaves the flags as they are.
                    if (bool.Parse(value) == true) fontDescriptor.Flags |= PdfFontDescriptorFlags.FixedPitch;
                    break;
                case "FontBBox":
                    // The value must be four numbers separated by single spaces, and they are
                    // passed to PdfRectangle.Create in file order.
                    double[] rect = value.Split(' ').Select(item => double.Parse(item, CultureInfo.InvariantCulture)).ToArray();
                    fontDescriptor.FontBBox = PdfRectangle.Create(rect[0], rect[1], rect[2], rect[3]);
                    break;
                case "EncodingScheme":
                    switch (value)
                    {
                        case "AdobeStandardEncoding":
                            encoding = PdfSimpleFontEncodings.Standard;
                            fontDescriptor.Flags = fontDescriptor.Flags.SetSymbolic(false);
                            break;
                        case "FontSpecific":
                            // Picks the font-specific encoding by FontName, which must already
                            // have been read from an earlier line. Other names leave the encoding
                            // null, but the font is still marked symbolic.
                            switch (fontDescriptor.FontName.ToString())
                            {
                                case "Symbol":
                                    encoding = PdfSimpleFontEncodings.Symbol;
                                    break;
                                case "ZapfDingbats":
                                    encoding = PdfSimpleFontEncodings.ZapfDingbats;
                                    break;
                            }
                            fontDescriptor.Flags = fontDescriptor.Flags.SetSymbolic(true);
                            break;
                    }
                    break;
                case "CapHeight":
                    fontDescriptor.CapHeight = double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "XHeight":
                    fontDescriptor.XHeight = double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "Ascender":
                    fontDescriptor.Ascent = double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "Descender":
                    fontDescriptor.Descent = double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "StdHW":
                    fontDescriptor.StemH = double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "StdVW":
                    fontDescriptor.StemV = double.Parse(value, CultureInfo.InvariantCulture);
                    break;
            }
        }

        /// <summary>
        /// Reads lines until EndCharMetrics; for a line such as "C 32 ; WX 250 ; N space", the
        /// first field's value is the code and the second field's value is the width. Entries whose
        /// code is not a byte, such as -1, are skipped. The returned array spans the lowest to the
        /// highest code seen, so codes 32 to 126 give 95 entries, and gaps inside that range stay
        /// NaN.
        /// </summary>
        private static PdfSimpleFontWidths ReadCharMetrics(TextReader reader)
        {
            byte first = byte.MaxValue;
            byte last = byte.MinValue;
            double[] wk = Enumerable.Repeat(double.NaN, 256).ToArray();

            string line;
            while ((line = reader.ReadLine()) != null)
            {
                if (line == "EndCharMetrics") break;
                string[] fields = line.Split(';');
                KeyValuePair<string, string> kvp = GetKeyValuePair(fields[0].Trim());
                byte code;
                if (Byte.TryParse(kvp.Value, out code))
                {
                    if (code < first) first = code;
                    if (code > last) last = code;
                    kvp = GetKeyValuePair(fields[1].Trim());
                    wk[code] = Double.Parse(kvp.Value, CultureInfo.InvariantCulture);
                }
            }
            Debug.Assert(first <= last);
            var values = new double[last - first + 1];
            Array.Copy(wk, first, values, 0, values.Length);
            return new PdfSimpleFontWidths(first, last, values);
        }

        /// <summary>
        /// Kerning pairs are not kept; this only moves the reader past EndKernData so the key loop
        /// resumes after the section.
        /// </summary>
        private static void ReadKernData(TextReader reader)
        {
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                if (line == "EndKernData") break;
            }
        }

        /// <summary>
        /// Splits at the first space and trims both parts, so "Weight Bold" gives ("Weight",
        /// "Bold"). With no space the whole text is the key and the value is null.
        /// </summary>
        private static KeyValuePair<string, string> GetKeyValuePair(string item)
        {
            int index = item.IndexOf(' ');
            if (index < 0)
                return new KeyValuePair<string, string>(item, null);
            else
                return new KeyValuePair<string, string>(item.Substring(0, index).Trim(), item.Substring(index + 1).Trim());
        }
    }
}
