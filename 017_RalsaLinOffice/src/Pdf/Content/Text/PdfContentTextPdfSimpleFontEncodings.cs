/*
 * Builds and caches the single-byte glyph-name tables for the predefined simple-font encodings,
 * reading them from text entries of an embedded zip resource. LoadRowsFromResourceStream yields
 * rows, each naming a glyph and giving its octal code in one or more encodings. LoadFontEncodings
 * turns those rows into arrays of 256 name slots, one array per encoding column. The public
 * properties and Get load a table on first use and keep it in a static field. One
 * LoadLatinCharacterEncodings call fills Standard, MacRoman, WinAnsi, PDFDoc and Mac OS Roman
 * together, and StandardFormatting is derived from Standard, so it forces that load first.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Compression;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    /// Pairs a code in an encoding with a character it should also map to, plus a third integer.
    /// The entries built below pair no-break space with 32, soft hyphen with 45, and tab, line feed
    /// and carriage return with their own codes.
    /// </summary>
    internal struct PdfSimpleFontEncodingAdditionalEntry
    {
        public byte Index { get; }
        public char Character { get; }
        public int OriginalIndex { get; }

        public PdfSimpleFontEncodingAdditionalEntry(byte index, char character, int originalIndex)
        {
            this.Index = index;
            this.Character = character;
            this.OriginalIndex = originalIndex;
        }
    }

    internal static class PdfSimpleFontEncodings
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfName NotDefGlyphName = PdfName.Intern(".notdef");

        /// <summary>
        /// Indexed by the encoding name's numeric value minus one, as Get computes it: slot 0 holds
        /// MacRoman, slot 1 MacExpert and slot 2 WinAnsi.
        /// </summary>
        private static readonly PdfPredefinedSimpleFontEncoding[] predefinedEncodings = new PdfPredefinedSimpleFontEncoding[3];

        /// <summary>
        /// Null means not loaded yet. Standard, PDFDoc and Mac OS Roman are set by the same
        /// LoadLatinCharacterEncodings call, so a null check on any one of them decides whether
        /// that shared load runs.
        /// </summary>
        private static PdfPredefinedSimpleFontEncoding standard;
        private static PdfPredefinedSimpleFontEncoding pdfDoc;
        private static PdfPredefinedSimpleFontEncoding symbol;
        private static PdfPredefinedSimpleFontEncoding zapfDingbats;
        private static PdfPredefinedSimpleFontEncoding macOSRoman;
        private static PdfPredefinedSimpleFontEncoding standardFormatting;

        public static PdfSimpleFontEncoding Standard
        {
            get
            {
                if (standard == null)
                {
                    LoadLatinCharacterEncodings();
                }
                return standard;
            }
        }

        public static PdfSimpleFontEncoding PDFDoc
        {
            get
            {
                if (pdfDoc == null)
                {
                    LoadLatinCharacterEncodings();
                }
                return pdfDoc;
            }
        }

        public static PdfSimpleFontEncoding Symbol
        {
            get
            {
                if (symbol == null)
                {
                    // The entry has one code column, so only encodings[0] is filled; the number is
                    // the length handed to the ByteArrayRefBuilder that collects the glyph name
                    // bytes.
                    var encodings = LoadFontEncodings("symbol_set_and_encoding.txt", 1449);

                    symbol = new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.Unknown, "Symbol encoding", encodings[0], false, null, null);
                }

                return symbol;
            }
        }

        public static PdfSimpleFontEncoding ZapfDingbats
        {
            get
            {
                if (zapfDingbats == null)
                {
                    var encodings = LoadFontEncodings("zapf_dingbats_set_and_encoding.txt", 658);

                    zapfDingbats = new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.Unknown, "ZapfDingbats encoding", encodings[0], true, null, null);
                }

                return zapfDingbats;
            }
        }

        public static PdfSimpleFontEncoding MacOSRoman
        {
            get
            {
                if (macOSRoman == null)
                {
                    LoadLatinCharacterEncodings();
                }

                return macOSRoman;
            }
        }

        public static PdfSimpleFontEncoding StandardFormatting
        {
            get
            {
                if (standardFormatting == null)
                {
                    if (standard == null)
                    {
                        LoadLatinCharacterEncodings();
                    }
                    // Derived from standard through Remove with the six listed codes. The null
                    // check on standard loads the Latin tables first, because Remove needs them.
                    standardFormatting = standard.Remove(new byte[] { 0xEA, 0xFA, 0xCA, 0xAD, 0xAE, 0xAF, });
                }
                return standardFormatting;
            }
        }

        public static PdfSimpleFontEncoding Get(PdfSimpleFontEncodingName name)
        {
            // The slot is the enum value minus one. Only slot 1, the MacExpert table, has its own
            // resource entry; any other empty slot is filled by the Latin load, which also
            // rebuilds standard, pdfDoc and macOSRoman.
            int encodingIndex = (int)name - 1;
            if (predefinedEncodings[encodingIndex] == null)
            {
                if (encodingIndex == 1)
                {
                    var encodings = LoadFontEncodings("expert_set_and_encoding.txt", 1725);
                    predefinedEncodings[1] = new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.MacExpertEncoding,
                        "MacExpert encoding", encodings[0], false, null, null);
                }
                else
                {
                    LoadLatinCharacterEncodings();
                }
            }
            return predefinedEncodings[encodingIndex];
        }

        private static void LoadLatinCharacterEncodings()
        {
            // The Latin entry has four code columns in the order Standard, MacRoman, WinAnsi,
            // PDFDoc, which is how fontEncodings[0] to [3] are used below.
            const int latinCharencodingCount = 4;
            const int latinCharacterSetGlyphNamesLength = 1483;

            // Created here rather than inside LoadFontEncodings so that the same builder also
            // collects the name bytes of the Mac OS Roman differences entry.
            ByteArrayRefBuilder bytesBuilder = new ByteArrayRefBuilder(latinCharacterSetGlyphNamesLength);
            var fontEncodings = LoadFontEncodings("latin_character_set_and_encodings.txt", bytesBuilder, latinCharencodingCount);

            standard = new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.Unknown, "Standard encoding", fontEncodings[0], false, null, null);

            // MacRoman code 0xCA is paired with no-break space; the same index is skipped when
            // merging into Mac OS Roman below.
            var macRomanAdditionalEncodingEntry = new PdfSimpleFontEncodingAdditionalEntry(0xCA, '\x00A0', 32);
            predefinedEncodings[0] = new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.MacRomanEncoding, "MacRoman encoding", fontEncodings[1], false, null, new PdfSimpleFontEncodingAdditionalEntry[] { macRomanAdditionalEncodingEntry });

            // Returns a bullet for any byte above the space code and null for space and below;
            // WinAnsi receives it as its fifth constructor argument.
            var winAnsiNotMarkableFunction = new Func<byte, char?>(by => by > ' ' ? '•' : new Nullable<char>());
            var winAnsiAdditionalEncodingEntries = new PdfSimpleFontEncodingAdditionalEntry[] {
                new PdfSimpleFontEncodingAdditionalEntry(0xAD, '\x00AD', 45),
                new PdfSimpleFontEncodingAdditionalEntry(0xA0, '\x00A0', 32),
            };
            predefinedEncodings[2] = new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.WinAnsiEncoding, "WinAnsi encoding", fontEncodings[2], false, winAnsiNotMarkableFunction, winAnsiAdditionalEncodingEntries);

            var pdfDocAdditionalEncodingEntries = new PdfSimpleFontEncodingAdditionalEntry[] {
                new PdfSimpleFontEncodingAdditionalEntry(0x09, '\t', 9),
                new PdfSimpleFontEncodingAdditionalEntry(0x0A, '\n', 10),
                new PdfSimpleFontEncodingAdditionalEntry(0x0D, '\r', 13),
            };
            pdfDoc = new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.Unknown, "PDFDoc encoding", fontEncodings[3], false, null, pdfDocAdditionalEncodingEntries);

            // Mac OS Roman starts from the differences table and then takes every MacRoman slot
            // that has a name, except codes 0xCA and 219, so those two slots keep what the
            // differences table holds. The MacRoman array is only read here.
            var macOSRomanDifferences = LoadFontEncodings("mac_OS_roman_encoding_differences.txt", bytesBuilder)[0];
            var macOSRomanWithoutNotDefChars = fontEncodings[1];
            for (int i = 0; i < macOSRomanWithoutNotDefChars.Length; i++)
            {
                var nameBytes = macOSRomanWithoutNotDefChars[i];
                if (nameBytes.Array == null || i == macRomanAdditionalEncodingEntry.Index || i == 219) //NoBreakSpace char is not in differences list so we exclude it from macOSRomanWithoutNotDefChars chars
                {
                    continue;
                }

                macOSRomanDifferences[i] = nameBytes;
            }
            macOSRoman = new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.Unknown, "Mac OS Roman encoding", macOSRomanDifferences, false, null, null);
        }

        /// <summary>
        /// Gives each call its own name-byte builder, sized by glyphNamesLength.
        /// </summary>
        private static ByteArraySegment[][] LoadFontEncodings(string entryName, int glyphNamesLength, int encodingCount = 1)
        {
            return LoadFontEncodings(entryName, new ByteArrayRefBuilder(glyphNamesLength), encodingCount);
        }

        /// <summary>
        /// Returns encodingCount arrays of 256 slots. A row's glyph name goes into array k at the
        /// octal code in column k+1, so the row "A;101" puts A at code 65. A slot that no row names
        /// keeps a default segment with a null Array, which callers treat as no glyph, and a later
        /// row with the same code in a column overwrites an earlier one.
        /// </summary>
        private static ByteArraySegment[][] LoadFontEncodings(string entryName, ByteArrayRefBuilder bytesBuilder, int encodingCount = 1)
        {
            var encodings = new ByteArraySegment[encodingCount][];
            for (int i = 0; i < encodings.Length; i++)
            {
                encodings[i] = new ByteArraySegment[256];
            }

            foreach (string[] row in LoadRowsFromResourceStream(entryName))
            {
                // The name is encoded once as ASCII into the builder, and that one segment is
                // stored in every column that lists a code for it.
                var nameBytes = PdfEncodingExtensions.GetBytes(PdfEncoding.ASCII, bytesBuilder, row[0]).ToByteArraySegment();
                string encodingIndex;
                for (int encodingArrayIndex = 0; encodingArrayIndex < encodings.Length; encodingArrayIndex++)
                {
                    if (!string.IsNullOrEmpty(encodingIndex = row[encodingArrayIndex + 1]))
                    {
                        encodings[encodingArrayIndex][Convert.ToByte(encodingIndex, 8)] = nameBytes;
                    }
                }
            }

            return encodings;
        }

        /// <summary>
        /// Reading is lazy; the reader and the stream are disposed when the enumeration ends or is
        /// disposed.
        /// </summary>
        private static IEnumerable<string[]> LoadRowsFromResourceStream(string entryName)
        {
            // Opens entryName inside the zip resource embedded in the assembly that defines
            // AdobeGlyphList.
            var manifestResourceStream = typeof(AdobeGlyphList).Assembly.GetManifestResourceStream("GemBox.Pdf.Resources.simple_font_encodings.zip", entryName);
            using (var reader = new StreamReader(manifestResourceStream, Encoding.ASCII))
            {
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    // Data string fromat per row: "glyphName;encodingIndex1(base8)[;encodingIndex2(base8)[;encodingIndex3(base8)]]".
                    string[] lineItems = line.Split(';');
                    yield return lineItems;
                }
            }
        }
    }
}
