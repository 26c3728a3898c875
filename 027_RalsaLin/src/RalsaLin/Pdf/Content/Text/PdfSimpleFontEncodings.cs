/*
 * Lazily builds and caches the predefined simple font encodings from text tables stored in an
 * embedded resource. Each table row holds a glyph name followed by one octal code per encoding
 * column, and LoadFontEncodings turns a file into one 256-entry array of name segments per column.
 * The Latin table is loaded once into four encodings: Standard, MacRoman, WinAnsi and PDFDoc.
 * MacOSRoman is then built by merging MacRoman into a separate differences table, while Symbol,
 * ZapfDingbats and MacExpert each come from their own file. Get serves the encodings that have an
 * enum name, and the properties serve the rest.
 */
namespace RalsaLin.Pdf.Content.Text
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Text;
    using System.Diagnostics;
    using Compression;
    using RalsaLin.Binary;
    using RalsaLin.Pdf.Objects;
    using RalsaLin.Pdf.Text;

    internal static class PdfSimpleFontEncodings
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfName NotDefGlyphName = PdfName.Intern(".notdef");

        /// <summary>
        /// Slots for the enum-named encodings, indexed by enum value minus one. As filled below,
        /// slot 0 holds MacRoman, slot 1 MacExpert and slot 2 WinAnsi.
        /// </summary>
        private static readonly PdfPredefinedSimpleFontEncoding[] predefinedEncodings = new PdfPredefinedSimpleFontEncoding[3];

        /// <summary>
        /// Encodings without an enum name; each stays null until first access loads it.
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
                // Standard, PDFDoc and MacOSRoman come from the same Latin load, so touching any
                // one of them fills all three, along with slots 0 and 2 of predefinedEncodings.
                if (standard == null) LoadLatinCharacterEncodings();
                return standard;
            }
        }

        public static PdfSimpleFontEncoding PDFDoc
        {
            get
            {
                if (pdfDoc == null) LoadLatinCharacterEncodings();
                return pdfDoc;
            }
        }

        public static PdfSimpleFontEncoding Symbol
        {
            get
            {
                if (symbol == null)
                {
                    // The Symbol file has a single encoding column, so only the first array of the
                    // result is used.
                    symbol = new PdfPredefinedSimpleFontEncoding(
                        PdfSimpleFontEncodingName.Unknown,
                        "Symbol encoding",
                        LoadFontEncodings("symbol_set_and_encoding.txt", 1449, 1)[0],
                        false);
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
                    zapfDingbats = new PdfPredefinedSimpleFontEncoding(
                        PdfSimpleFontEncodingName.Unknown,
                        "ZapfDingbats encoding",
                        LoadFontEncodings("zapf_dingbats_set_and_encoding.txt", 658, 1)[0],
                        true);
                }
                return zapfDingbats;
            }
        }

        public static PdfSimpleFontEncoding MacOSRoman
        {
            get
            {
                if (macOSRoman == null) LoadLatinCharacterEncodings();
                return macOSRoman;
            }
        }

        public static PdfSimpleFontEncoding StandardFormatting
        {
            get
            {
                if (standardFormatting == null)
                {
                    if (standard == null) LoadLatinCharacterEncodings();

                    // Built from Standard by Remove with six byte codes. Standard is loaded first
                    // if needed, and the result is cached in its own field.
                    standardFormatting = standard.Remove(new byte[]
                    {
                        0xEA,
                        0xFA,
                        0xCA,
                        0xAD,
                        0xAE,
                        0xAF,
                    });
                }

                return standardFormatting;
            }
        }

        public static PdfSimpleFontEncoding Get(PdfSimpleFontEncodingName name)
        {
            // The enum is mapped to a slot by subtracting one, so a value of 2 reads slot 1.
            // MacExpert in slot 1 has its own file. An empty slot 0 or 2 triggers the Latin load,
            // which fills both together with the unnamed Latin encodings.
            int index = (int)name - 1;
            if (predefinedEncodings[index] == null)
            {
                if (index == 1 /* MacExpertEncoding */)
                {
                    predefinedEncodings[1] = new PdfPredefinedSimpleFontEncoding(
                        PdfSimpleFontEncodingName.MacExpertEncoding,
                        "MacExpert encoding",
                        LoadFontEncodings("expert_set_and_encoding.txt", 1725, 1)[0],
                        false);
                }
                else
                {
                    LoadLatinCharacterEncodings();
                }
            }

            return predefinedEncodings[index];
        }

        private static void LoadLatinCharacterEncodings()
        {
            // One builder holds the glyph name bytes for both the Latin table and the Mac OS Roman
            // differences table loaded below.
            var bytesBuilder = new ByteArrayRefBuilder(1483);
            // The file has four code columns, taken in order as Standard, MacRoman, WinAnsi and
            // PDFDoc.
            ByteArraySegment[][] latinCharacterEncodings = LoadFontEncodings("latin_character_set_and_encodings.txt", bytesBuilder, 4);

            standard = new PdfPredefinedSimpleFontEncoding(
                PdfSimpleFontEncodingName.Unknown,
                "Standard encoding",
                latinCharacterEncodings[0],
                false);

            predefinedEncodings[0] = new PdfPredefinedSimpleFontEncoding(
                PdfSimpleFontEncodingName.MacRomanEncoding,
                "MacRoman encoding",
                latinCharacterEncodings[1],
                false,
                null,
            new PdfSimpleFontEncodingAdditionalEntry[]
            {
                new PdfSimpleFontEncodingAdditionalEntry(202, '\u00A0', 32),
            });

            // WinAnsi also receives a byte-to-character function under which codes up to 32 yield
            // null and every higher code yields U+2022, plus two extra entries pairing a byte with
            // a character and an original index.
            predefinedEncodings[2] = new PdfPredefinedSimpleFontEncoding(
                PdfSimpleFontEncodingName.WinAnsiEncoding,
                "WinAnsi encoding",
                latinCharacterEncodings[2],
                false,
                b => b <= 32 ? (char?)null : '\u2022',
            new PdfSimpleFontEncodingAdditionalEntry[]
            {
                new PdfSimpleFontEncodingAdditionalEntry(173, '\u00AD', 45),
                new PdfSimpleFontEncodingAdditionalEntry(160, '\u00A0', 32),
            });

            // PDFDoc receives extra entries for tab, line feed and carriage return, each using its
            // own code as both byte and original index.
            pdfDoc = new PdfPredefinedSimpleFontEncoding(
                PdfSimpleFontEncodingName.Unknown,
                "PDFDoc encoding",
                latinCharacterEncodings[3],
                false,
                null,
            new PdfSimpleFontEncodingAdditionalEntry[]
            {
                new PdfSimpleFontEncodingAdditionalEntry(9, '\u0009', 9),
                new PdfSimpleFontEncodingAdditionalEntry(10, '\u000A', 10),
                new PdfSimpleFontEncodingAdditionalEntry(13, '\u000D', 13),
            });

            // A single-column table for Mac OS Roman; only the codes it lists are set, and the
            // rest keep a null Array.
            ByteArraySegment[] mac_OS_roman_encoding_differences = LoadFontEncodings("mac_OS_roman_encoding_differences.txt", bytesBuilder)[0];

            // Every assigned MacRoman entry is copied over the differences table except at codes
            // 202 and 219, so at those two codes the differences table decides and everywhere else
            // a MacRoman name wins. For example, if both tables name code 65, the MacRoman name is
            // kept, while at 219 the differences entry (or null) remains.
            ByteArraySegment[] work = latinCharacterEncodings[1];

            for (int i = 0; i < work.Length; i++)
            {
                ByteArraySegment value = work[i];
                if (value.Array == null) continue;
                switch (i)
                {
                    case 202:
                    case 219:
                        break;
                    default:
                        mac_OS_roman_encoding_differences[i] = value;
                        break;
                }
            }

            macOSRoman = new PdfPredefinedSimpleFontEncoding(
                PdfSimpleFontEncodingName.Unknown,
                "Mac OS Roman encoding",
                mac_OS_roman_encoding_differences,
                false);
        }

        #region Utility

        /// <summary>
        /// Convenience overload that creates a new builder from glyphNamesLength.
        /// </summary>
        private static ByteArraySegment[][] LoadFontEncodings(string entryName, int glyphNamesLength, int encodingCount = 1)
        {
            Debug.Assert(glyphNamesLength > 0);
            Debug.Assert(encodingCount > 0);

            return LoadFontEncodings(entryName, new ByteArrayRefBuilder(glyphNamesLength), encodingCount);
        }

        /// <summary>
        /// Produces encodingCount arrays of 256 segments, all starting with a null Array, and
        /// requires an empty builder. In each row, field 0 is the glyph name, stored once in the
        /// builder and shared by every column, and field i+1 is that glyph's octal code in column
        /// i. An empty field leaves the glyph out of that column, and a field "101" sets entry 65.
        /// A later row with the same code in the same column overwrites the earlier one.
        /// </summary>
        private static ByteArraySegment[][] LoadFontEncodings(string entryName, ByteArrayRefBuilder bytesBuilder, int encodingCount = 1)
        {
            Debug.Assert(bytesBuilder != null);
            Debug.Assert(bytesBuilder.ByteCount == 0);
            Debug.Assert(encodingCount > 0);

            var encodingArrays = new ByteArraySegment[encodingCount][];
            for (int i = 0; i < encodingArrays.Length; i++)
            {
                encodingArrays[i] = new ByteArraySegment[256];
            }

            foreach (string[] row in LoadRowsFromResourceStream(entryName))
            {
                ByteArraySegment glyphName = PdfEncoding.ASCII.GetBytes(bytesBuilder, row[0]).ToByteArraySegment();

                string octalCode;
                for (int i = 0; i < encodingArrays.Length; i++)
                {
                    if (!string.IsNullOrEmpty(octalCode = row[i + 1]))
                    {
                        encodingArrays[i][Convert.ToByte(octalCode, 8)] = glyphName;
                    }
                }
            }

            return encodingArrays;
        }

        private static IEnumerable<string[]> LoadRowsFromResourceStream(string entryName)
        {
            Debug.Assert(entryName != null);

            // Reads entryName from the embedded encodings resource. Rows are produced lazily, one
            // per line split on ';', and the reader is disposed when enumeration ends or the
            // enumerator is disposed.
            Stream stream = typeof(AdobeGlyphList).Assembly.GetManifestResourceStream("RalsaLin.Pdf.Resources.simple_font_encodings.zip", entryName);
            using (TextReader reader = new StreamReader(stream, Encoding.ASCII))
            {
                string value;
                while ((value = reader.ReadLine()) != null)
                {
                    yield return value.Split(';');
                }
            }
        }

        #endregion Utility
    }
}
