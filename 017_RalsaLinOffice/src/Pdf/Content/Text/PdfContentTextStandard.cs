/*
 * Parses the font metrics text of the standard PDF fonts from assembly resources and caches, per
 * font name, the widths, the font descriptor and the encoding read from it. GetInfo parses each
 * font once through ReadStandardFontInfo. That method walks the file line by line, sends the
 * character metrics block to ReadCharMetrics, skips the kerning block and passes every other key
 * and value to ReadFontDescriptorAttribute. The result is wrapped in PdfStandardFontInfo; its
 * descriptor is locked because one instance is shared by every caller, and CreateFontDescriptor
 * hands out copies. TryGetReplacementFontFace separately maps a standard font name to a
 * replacement family name with bold and italic flags.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using RalsaLin.Office.Compression;
using RalsaLin.Office.Drawing.Text.Fonts;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfStandardFontInfo
    {
        public PdfSimpleFontWidths Widths { get; private set; }

        public PdfFontDescriptor FontDescriptor { get; private set; }

        public PdfSimpleFontEncoding Encoding { get; private set; }

        public PdfStandardFontInfo(PdfSimpleFontWidths widths, PdfFontDescriptor fontDescriptor, PdfSimpleFontEncoding encoding)
        {
            // The descriptor is shared through the cache, so its dictionary is locked before it is
            // stored; a caller that must change it uses CreateFontDescriptor.
            fontDescriptor.Dictionary.SetDeepReadOnly();

            this.Widths = widths;
            this.FontDescriptor = fontDescriptor;
            this.Encoding = encoding;
        }

        public PdfFontDescriptor CreateFontDescriptor()
        {
            // Attaches a descriptor to a clone of the shared dictionary, so edits to the returned
            // object do not reach the cached one.
            return this.FontDescriptor.Dictionary.Clone(true).GetOrCreateAttachedObject<PdfFontDescriptor>();
        }
    }

    internal static class PdfStandardFonts
    {
        /// <summary>
        /// One slot per PdfStandardFontName value, indexed by the enum's numeric value; a slot
        /// stays null until GetInfo loads that font.
        /// </summary>
        private static readonly PdfStandardFontInfo[] infos = new PdfStandardFontInfo[EnumHelper.GetLength<PdfStandardFontName>()];

        public static bool TryGetReplacementFontFace(this PdfStandardFontName baseFont, out string familyName, out bool isItalic, out bool isBold)
        {
            // Names outside the TimesRoman to CourierBoldOblique range get no replacement, and
            // every out value is cleared.
            if (baseFont < PdfStandardFontName.TimesRoman || baseFont > PdfStandardFontName.CourierBoldOblique)
            {
                familyName = null;
                isItalic = false;
                isBold = false;
                return false;
            }

            // The zero-based offset encodes both parts: offset / 4 picks the family and offset % 4
            // the style, in the order regular, bold, italic, bold italic. For a name whose numeric
            // value is 6 the offset is 5, which gives the second family in bold.
            int value = (int)baseFont - 1;

            switch (value / 4)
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

            switch (value % 4)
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

        public static PdfStandardFontInfo GetInfo(this PdfStandardFontName name)
        {
            // Invalid yields null without touching the cache.
            if (name == PdfStandardFontName.Invalid)
            {
                return null;
            }

            var fontInfo = infos[(int)name];
            if (fontInfo == null)
            {
                // Concurrent first calls may each parse the resource. Exchange stores one result
                // atomically, and each caller returns the info it built itself, parsed from the
                // same resource.
                Interlocked.Exchange(ref infos[(int)name], fontInfo = ReadStandardFontInfo(name));
            }
            return fontInfo;
        }

        private static PdfStandardFontInfo ReadStandardFontInfo(PdfStandardFontName name)
        {
            // Each font name has its own metrics resource, which EnumHelper locates.
            var manifestResourceStreamAcceptDrop = EnumHelper.GetManifestResourceStream(name);

            PdfSimpleFontEncoding encoding = null;
            PdfSimpleFontWidths widths = null;

            PdfFontDescriptor fontDescriptor = PdfFontDescriptor.Create();
            fontDescriptor.Flags = PdfFontDescriptorFlags.None; //Remove default flag "mfNonSymbolic".

            using (var reader = new StreamReader(manifestResourceStreamAcceptDrop, Encoding.ASCII))
            {
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    // Each line is split at its first space into a key and a value. Keys this
                    // switch does not name go to ReadFontDescriptorAttribute, which ignores any it
                    // does not know.
                    var keyValue = GetKeyValuePair(line.Trim());

                    switch (keyValue.Key)
                    {
                        case "StartCharMetrics":
                            // ReadCharMetrics consumes lines up to EndCharMetrics from the same
                            // reader, so the outer loop resumes after the block.
                            widths = ReadCharMetrics(reader);
                            continue;
                        case "StartKernData":
                            // Kerning pairs are not used; the block is skipped only so that its
                            // lines are not read as descriptor keys.
                            ReadKernData(reader);
                            continue;
                        default:
                            ReadFontDescriptorAttribute(fontDescriptor, keyValue.Key, keyValue.Value, ref encoding);
                            continue;
                    }
                }
            }

            // With no Ascender in the file, ascent and descent fall back to the top and bottom of
            // the font bounding box.
            if (!fontDescriptor.Ascent.HasValue)
            {
                var fontBBox = fontDescriptor.FontBBox;
                fontDescriptor.Ascent = fontBBox.Top;
                fontDescriptor.Descent = fontBBox.Bottom;
            }

            return new PdfStandardFontInfo(widths, fontDescriptor, encoding);
        }

        private static void ReadFontDescriptorAttribute(PdfFontDescriptor fontDescriptor, string key, string value, ref PdfSimpleFontEncoding encoding)
        {
            switch (key)
            {
                case "FontName":
                    fontDescriptor.FontName = new PdfFontName(value);
                    break;
                case "FamilyName":
                    fontDescriptor.FontFamily = value;
                    break;
                case "Weight":
                    // A weight name the enum does not recognise falls back to Normal.
                    fontDescriptor.FontWeight = (PdfFontWeight?)PdfEnum.GetEnum<PdfFontWeight>(PdfName.Create(value)) ?? PdfFontWeight.Normal;
                    break;
                case "ItalicAngle":
                    fontDescriptor.ItalicAngle = Double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "IsFixedPitch":
                    // Only a true value sets the flag; false leaves the flags as they are.
                    if (Boolean.Parse(value))
                    {
                        fontDescriptor.Flags |= PdfFontDescriptorFlags.FixedPitch;
                    }
                    break;
                case "FontBBox":
                    // Expects four numbers separated by single spaces, passed to
                    // PdfRectangle.Create in file order.
                    var coordinates = value.Split(' ').Select(item => Double.Parse(item, CultureInfo.InvariantCulture)).ToArray();
                    fontDescriptor.FontBBox = PdfRectangle.Create(coordinates[0], coordinates[1], coordinates[2], coordinates[3]);
                    break;
                case "EncodingScheme":
                    // The standard scheme selects the Standard encoding and marks the font
                    // non-symbolic.
                    if (value == "AdobeStandardEncoding")
                    {
                        encoding = PdfSimpleFontEncodings.Standard;
                        fontDescriptor.Flags = fontDescriptor.Flags.SetSymbolic(false); //Non-Symbolic.
                    }
                    else if (value == "FontSpecific")
                    {
                        // Relies on FontName having been read earlier in the file. A font-specific
                        // scheme for any other name leaves encoding null but still marks the font
                        // symbolic.
                        switch (fontDescriptor.FontName.ToString())
                        {
                            case "Symbol":
                                encoding = PdfSimpleFontEncodings.Symbol;
                                break;
                            case "ZapfDingbats":
                                encoding = PdfSimpleFontEncodings.ZapfDingbats;
                                break;
                        }
                        fontDescriptor.Flags = fontDescriptor.Flags.SetSymbolic(true); //Symbolic.
                    }
                    break;
                case "CapHeight":
                    fontDescriptor.CapHeight = Double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "XHeight":
                    fontDescriptor.XHeight = Double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "Ascender":
                    fontDescriptor.Ascent = Double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "Descender":
                    fontDescriptor.Descent = Double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "StdHW":
                    fontDescriptor.StemH = Double.Parse(value, CultureInfo.InvariantCulture);
                    break;
                case "StdVW":
                    fontDescriptor.StemV = Double.Parse(value, CultureInfo.InvariantCulture);
                    break;
            }
        }

        private static PdfSimpleFontWidths ReadCharMetrics(TextReader reader)
        {
            // The bounds start inverted so that the first parsed code sets both.
            var firstChar = Byte.MaxValue;
            var lastChar = Byte.MinValue;

            // Codes without a metric stay NaN, so gaps inside the final range read back as NaN.
            var charCodeWidths = Enumerable.Repeat(Double.NaN, 256).ToArray();

            string line;
            while ((line = reader.ReadLine()) != null)
            {
                // The end marker is matched exactly, without trimming.
                if (line == "EndCharMetrics")
                {
                    break;
                }
                var lineItems = line.Split(';');
                // The first item looks like "C 32", and its value is the code; a code of -1 fails
                // Byte.TryParse, so that line is skipped.
                var keyValue = GetKeyValuePair(lineItems[0].Trim());
                byte charCode;
                if (Byte.TryParse(keyValue.Value, out charCode))
                {
                    if (charCode < firstChar)
                    {
                        firstChar = charCode;
                    }

                    if (charCode > lastChar)
                    {
                        lastChar = charCode;
                    }

                    // The second item holds the width, as in "WX 250".
                    keyValue = GetKeyValuePair(lineItems[1].Trim());

                    charCodeWidths[charCode] = Double.Parse(keyValue.Value, CultureInfo.InvariantCulture);
                }
            }

            // Keeps only FirstChar through LastChar: codes 32 and 34 give a three-element array
            // whose middle entry is NaN.
            var widths = new double[lastChar - firstChar + 1];
            Array.Copy(charCodeWidths, firstChar, widths, 0, widths.Length);

            return new PdfSimpleFontWidths(firstChar, lastChar, widths);
        }

        private static void ReadKernData(TextReader reader)
        {
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                if (line == "EndKernData")
                {
                    break;
                }
            }
        }

        private static KeyValuePair<string, string> GetKeyValuePair(string item)
        {
            // Splits at the first space only, so "CapHeight 718" gives key CapHeight and value
            // 718. Text without a space becomes the key with a null value.
            int index = item.IndexOf(' ');

            if (index < 0)
            {
                return new KeyValuePair<string, string>(item, null);
            }
            else
            {
                string key = item.Substring(0, index).Trim();
                return new KeyValuePair<string, string>(key, item.Substring(index + 1).Trim());
            }
        }
    }
}
