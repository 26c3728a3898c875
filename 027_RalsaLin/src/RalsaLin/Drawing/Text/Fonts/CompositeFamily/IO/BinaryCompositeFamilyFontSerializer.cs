/*
 * Reads a compact binary layout of a composite font into a CompositeFamilyFont. Reads follow a
 * fixed order: family name, baseline, line spacing, one map target, typeface count, then for each
 * typeface its style, weight, six metrics, PostScript name, character metrics table and kerning
 * table. Numbers are little-endian 16-bit signed values, and metrics are stored in thousandths.
 * The public Deserialize opens the FontFile stream and disposes it once the private overload has
 * read everything, so any change to the read order changes the expected format.
 */
namespace RalsaLin.Drawing.Text.Fonts.CompositeFamily.IO
{
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using RalsaLin.Drawing.Text.Fonts.IO;

    [SuppressMessage("Microsoft.Design", "CA1001:TypesThatOwnDisposableFieldsShouldBeDisposable", Justification = "FontManager don't need to hold serializer instance.")]
    internal sealed class BinaryCompositeFamilyFontSerializer : FontSerializer
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly string[] supportedFileExtensions = new string[] { ".BINCOMPOSITEFONT" };

        public override IEnumerable<string> SupportedFileExtensions
        {
            get
            {
                return supportedFileExtensions;
            }
        }

        public override Font Deserialize(FontFile file)
        {
            using (Stream stream = file.Open())
            {
                return Deserialize(stream, file);
            }
        }

        private static CompositeFamilyFont Deserialize(Stream stream, FontFile file)
        {
            // The single stored name is filed under English (United States).
            LanguageSpecificStringDictionary familyNames = new LanguageSpecificStringDictionary(new Dictionary<Language, string> { { Language.EnglishUnitedStates, ReadString(stream) } }, true);
            // Stored in thousandths: a raw value of 800 becomes 0.8, and a raw value of -200
            // becomes -0.2.
            double baseline = ReadInt16(stream) / 1000.0;
            double lineSpacing = ReadInt16(stream) / 1000.0;

            // map
            FontFamilyMap[] familyMaps = new FontFamilyMap[1] {
                new FontFamilyMap {
                    // One map covers the whole 0000-FFFF range at scale 1.0, and its target family
                    // name is the next string in the stream.
                    Unicode = "0000-FFFF",
                    Scale = 1.0,
                    Target = ReadString(stream)
                }
            };

            // face
            CanonicalTypeface[] typefaces = new CanonicalTypeface[ReadInt16(stream)];
            for (int typefaceCounter = 0; typefaceCounter < typefaces.Length; typefaceCounter++)
            {
                FontStyle style = FontStyles.Normal;
                // Code 1 means oblique and 2 means italic; any other value, including 0, leaves
                // the style Normal.
                switch (ReadInt16(stream))
                {
                    case 1: style = FontStyles.Oblique; break;
                    case 2: style = FontStyles.Italic; break;
                }

                // Weight is taken as the raw integer, without the thousandths scaling used for
                // metrics.
                FontWeight weight = new FontWeight(ReadInt16(stream));

                double xHeight = ReadInt16(stream) / 1000.0;
                double capsHeight = ReadInt16(stream) / 1000.0;
                double lineSeparation = ReadInt16(stream) / 1000.0;
                double underlineThickness = ReadInt16(stream) / 1000.0;
                double underlinePosition = ReadInt16(stream) / 1000.0;
                double designEmHeight = ReadInt16(stream) / 1000.0;
                string postScriptName = ReadString(stream);

                CharacterMetricsDictionary characterMetricsDictionary = new CharacterMetricsDictionary();
                int count = ReadInt16(stream);
                for (int characterCounter = 0; characterCounter < count; characterCounter++)
                {
                    // Each entry is a character key followed by five scaled values, read left to
                    // right in argument order; the last two metrics are always 0.0.
                    characterMetricsDictionary.Add(ReadChar(stream), new CharacterMetrics(ReadInt16(stream) / 1000.0, ReadInt16(stream) / 1000.0, ReadInt16(stream) / 1000.0, ReadInt16(stream) / 1000.0, ReadInt16(stream) / 1000.0, 0.0, 0.0));
                }

                Dictionary<int, double> kerning = null;
                count = ReadInt16(stream);
                // A count of zero or less leaves kerning null instead of creating an empty
                // dictionary.
                if (count > 0)
                {
                    kerning = new Dictionary<int, double>(count);
                    for (int kerningCounter = 0; kerningCounter < count; kerningCounter++)
                    {
                        // The first character goes in the high 16 bits and the second in the low
                        // 16 bits, so 'A' (0x41) followed by 'V' (0x56) gives the key 0x00410056.
                        // A repeated pair makes Dictionary.Add throw.
                        kerning.Add(ReadChar(stream) << 16 | ReadChar(stream), ReadInt16(stream) / 1000.0);
                    }
                }

                // Stretch is always Normal because the format stores no stretch value.
                typefaces[typefaceCounter] = new CanonicalCompositeTypeface(new TypefaceAxes(style, weight, FontStretches.Normal), xHeight, capsHeight, lineSeparation, underlineThickness, underlinePosition, designEmHeight, postScriptName, characterMetricsDictionary, kerning);
            }

            return new CompositeFamilyFont(baseline, lineSpacing, familyNames, typefaces, familyMaps, file);
        }

        private static string ReadString(Stream stream)
        {
            // The length prefix is one byte, so a string holds at most 255 characters, each one
            // byte, which limits characters to code points 0 to 255. At end of stream ReadByte
            // returns -1, which makes the array allocation throw.
            char[] chars = new char[stream.ReadByte()];
            for (int i = 0; i < chars.Length; i++)
            {
                chars[i] = (char)stream.ReadByte();
            }
            return new string(chars);
        }

        private static char ReadChar(Stream stream)
        {
            int low = stream.ReadByte();
            return (char)(stream.ReadByte() << 8 | low);
        }

        private static short ReadInt16(Stream stream)
        {
            int low = stream.ReadByte();
            // The cast to short makes raw values above 0x7FFF negative: bytes 0x18, 0xFC give
            // 0xFC18, which is -1000 and scales to -1.0.
            return (short)(stream.ReadByte() << 8 | low);
        }
    }
}
