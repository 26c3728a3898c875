/*
 * Builds Font objects from font Dictionaries with the help of a GlyphTypefaceReader, through a
 * public Convert and private readers for several font kinds. Further helpers handle widths,
 * Unicode maps, encodings, glyph typefaces and WPF typefaces. The static constructor fills
 * name-to-value tables for style, weight and stretch, a reverse table from numeric weight to
 * FontWeight, and two character sets. All of these are held in static readonly fields shared by
 * every call.
 */
namespace External.Pdf.Fixed.Content
{
    using System;
    using System.Collections.Generic;
    using System.IO.Packaging;
    using System.Windows;
    using System.Windows.Markup;
    using System.Windows.Media;
    using External.Fixed;
    using External.Fixed.Content;

    #region FontConverter
    internal static class FontConverter
    {
        /// <summary>
        /// A mutable static shared by all callers; nothing in this class assigns it.
        /// </summary>
        internal static Uri baseUri;
        private static readonly IDictionary<string, FontStyle> styles;
        private static readonly IDictionary<string, FontWeight> weights;
        private static readonly IDictionary<string, FontStretch> stretches;
        /// <summary>
        /// Keyed by OpenType weight stored as a double, so a numeric weight can be mapped back to a
        /// FontWeight.
        /// </summary>
        private static readonly IDictionary<double, FontWeight> weightValues;
        private static readonly char[] baseFontSeparators;
        private static readonly char[] whitespaces;

        static FontConverter()
        {
            kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            // Everything below runs only when this check succeeds; otherwise every static readonly
            // table here stays null.
            if (kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.Nds2lF96g(2088))
            {
                fJs8l3DpXtivckXTqR.TgQgN68JaUHZKveHwD.MLx4Q2xYLgvWr();
                {
                    ULtL1DJLZsrCxXXJ54.gNJjJfnaMoEOMktkUt.JqlVumkzIOj7f();
                    // Each name table is built by GetStaticProperties from a type resolved at
                    // runtime from a type handle.
                    styles = GetStaticProperties<FontStyle>(Type.GetTypeFromHandle(TQaL9TejK9XlZ6uaoq.EqCYKVCrdZ528i1yqK.Rh5Vum4NtjZg5(16777443)));
                    weights = GetStaticProperties<FontWeight>(Type.GetTypeFromHandle(TQaL9TejK9XlZ6uaoq.EqCYKVCrdZ528i1yqK.Rh5Vum4NtjZg5(16777445)));
                    stretches = GetStaticProperties<FontStretch>(Type.GetTypeFromHandle(TQaL9TejK9XlZ6uaoq.EqCYKVCrdZ528i1yqK.Rh5Vum4NtjZg5(16777489)));
                    // The separators are the hyphen and the comma; the whitespace set holds only
                    // the space character.
                    baseFontSeparators = new char[]{ '-', ',' };
                    whitespaces = new char[]{ ' ' };
                    weightValues = new Dictionary<double, FontWeight>();
                    int b;
                    // Each weight's OpenType number becomes a key. On duplicates the first weight
                    // enumerated wins: Normal and Regular both give 400, so whichever comes first
                    // in weights.Values is stored and the other is skipped.
                    foreach (FontWeight fontWeight in weights.Values)
                    {
                        b = fontWeight.ToOpenTypeWeight();
                        if (!weightValues.ContainsKey((double)b))
                            weightValues.Add((double)b, fontWeight);
                    }

                    // Modify to some similar font
                    weights[kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(131100)] = FontWeights.SemiBold;
                    // These overrides run after weightValues is built, so the extra names never
                    // enter the reverse table. The indexer adds or replaces an entry. The same
                    // lookup key is mapped to Light here and to ExtraCondensed in stretches below,
                    // so one name yields both a weight and a stretch.
                    weights[kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(324704)] = FontWeights.Light;
                    stretches[kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(131112)] = FontStretches.Condensed;
                    stretches[kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(324704)] = FontStretches.ExtraCondensed;
                }
            }
        }

    #region Public Methods
        public static Font Convert(Dictionary fontDictionary, GlyphTypefaceReader glyphReader)
        {
            return default(Font);
        }
    #endregion
    #region Private Methods
        private static Font ReadType0(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader)
        {
            return default(Font);
        }

        /// <summary>
        /// ReadType1 alone among the simple-font readers takes a multipleMaster flag.
        /// </summary>
        private static Font ReadType1(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader, bool multipleMaster)
        {
            return default(Font);
        }

        private static Font ReadType3(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader)
        {
            return default(Font);
        }

        private static Font ReadTrueType(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader)
        {
            return default(Font);
        }

        /// <summary>
        /// The CID readers take a UnicodeMap argument. ReadCIDFontType takes no base font name or
        /// descriptor, unlike the Type0 and Type2 variants.
        /// </summary>
        private static Font ReadCIDFontType(Dictionary fontDictionary, GlyphTypefaceReader glyphReader, UnicodeMap unicodeMap)
        {
            return default(Font);
        }

        private static Font ReadCIDFontType0(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader, UnicodeMap unicodeMap)
        {
            return default(Font);
        }

        private static Font ReadCIDFontType2(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader, UnicodeMap unicodeMap)
        {
            return default(Font);
        }

        /// <summary>
        /// Receives each separately gathered piece: width map, Unicode map and encoding. It also
        /// takes an isAdobeFont flag that GetTypeface takes as well.
        /// </summary>
        private static Font GetFont(string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader, bool isAdobeFont, CharWidthMap widthMap, UnicodeMap unicodeMap, FontEncoding encoding)
        {
            return default(Font);
        }

        private static CharWidthMap GetCharWidthMap(Dictionary fontDictionary, Dictionary fontDescriptor)
        {
            return default(CharWidthMap);
        }

        private static UnicodeMap GetUnicodeMap(Dictionary fontDictionary)
        {
            return default(UnicodeMap);
        }

        private static FontEncoding GetFontEncoding(Dictionary fontDictionary)
        {
            return default(FontEncoding);
        }

        private static GlyphTypeface GetGlyphTypeface(Dictionary fontDescriptor, GlyphTypefaceReader glyphReader)
        {
            return default(GlyphTypeface);
        }

        private static Typeface GetTypeface(string baseFont, bool isAdobeFont, Dictionary fontDescriptor)
        {
            return default(Typeface);
        }

        /// <summary>
        /// Style, weight and stretch are ref parameters: the caller passes in its current values
        /// and gets back any adjustments, while the string result comes back separately.
        /// </summary>
        private static string GetFamilyNameAndStyles(string baseFont, ref FontStyle style, ref FontWeight weight, ref FontStretch stretch)
        {
            return default(string);
        }

        /// <summary>
        /// Adjusts the same three ref values from a single style name and reports a bool to the
        /// caller.
        /// </summary>
        private static bool UpdateTypeface(string styleName, ref FontStyle style, ref FontWeight weight, ref FontStretch stretch)
        {
            return true;
        }

        /// <summary>
        /// Generic over the property value type, so one method serves the FontStyle, FontWeight and
        /// FontStretch tables.
        /// </summary>
        private static IDictionary<string, T> GetStaticProperties<T>(Type type)
        {
            return default(IDictionary<string, T>);
        }

        private static string GetStandardType1Alternative(string familyName)
        {
            return default(string);
        }
    #endregion
    }
    #endregion
}
