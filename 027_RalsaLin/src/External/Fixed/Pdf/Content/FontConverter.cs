/*
 * Builds the library's Font from a PDF font dictionary. Convert dispatches on Subtype: a Type0
 * font is read through its first descendant CIDFont but keeps the Type0 dictionary's ToUnicode
 * map, while simple fonts also get a width map and an encoding. GetFont pairs any embedded
 * TrueType or OpenType program, read by the GlyphTypefaceReader, with a WPF Typeface resolved by
 * name. That name is tried first as a canonical system font by PostScript name. Otherwise it is
 * parsed into a family plus style, weight and stretch, which font descriptor fields then override,
 * using name tables built once by the static constructor.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using System.Windows;
using System.Windows.Media;
using External.Fixed.Content;

namespace External.Fixed.Pdf.Content
{
	internal static class FontConverter
	{
		/// <summary>
		/// When set, family names resolve against this location as "./#Family"; when null, against
		/// installed fonts.
		/// </summary>
		internal static Uri baseUri = null;
		private static readonly IDictionary<string, FontStyle> styles;
		private static readonly IDictionary<string, FontWeight> weights;
		private static readonly IDictionary<string, FontStretch> stretches;
		/// <summary>
		/// Maps an OpenType weight value such as 700 to a FontWeight, for matching a descriptor's
		/// numeric FontWeight.
		/// </summary>
		private static readonly IDictionary<double, FontWeight> weightValues;
		private static readonly char[] baseFontSeparators = new char[] { '-', ',' };
		private static readonly char[] whitespaces = new char[] { ' ' };

		static FontConverter()
		{
			// Keys are the property names of the WPF constant classes, compared
			// case-insensitively, e.g. "Bold", "Italic", "Condensed".
			styles = GetStaticProperties<FontStyle>(typeof(FontStyles));
			weights = GetStaticProperties<FontWeight>(typeof(FontWeights));
			stretches = GetStaticProperties<FontStretch>(typeof(FontStretches));

			weightValues = new Dictionary<double, FontWeight>();
			// Several weight names share one value, so only the first one met for each value is
			// kept.
			foreach (FontWeight fontWeight in weights.Values)
			{
				int value = fontWeight.ToOpenTypeWeight();
				if (!weightValues.ContainsKey(value))
					weightValues.Add(value, fontWeight);
			}

			// These aliases are added after weightValues is filled, so they extend name parsing
			// only; "Compressed" is placed in both the weight and stretch tables.
			weights["Demi"] = FontWeights.SemiBold;
			weights["Compressed"] = FontWeights.Light;

			stretches["Narrow"] = FontStretches.Condensed;
			stretches["Compressed"] = FontStretches.ExtraCondensed;
		}

		public static External.Fixed.Content.Font Convert(Dictionary fontDictionary, GlyphTypefaceReader glyphReader)
		{
			string baseFont = fontDictionary.GetString("BaseFont");
			Dictionary fontDescriptor = fontDictionary.GetDictionary("FontDescriptor");

			switch (fontDictionary.GetString("Subtype"))
			{
				case "Type0":
					return ReadType0(fontDictionary, baseFont, fontDescriptor, glyphReader);

				case "Type1":
					return ReadType1(fontDictionary, baseFont, fontDescriptor, glyphReader, false);

				case "MMType1":
					return ReadType1(fontDictionary, baseFont, fontDescriptor, glyphReader, true);

				case "Type3":
					return ReadType3(fontDictionary, baseFont, fontDescriptor, glyphReader);

				case "TrueType":
					return ReadTrueType(fontDictionary, baseFont, fontDescriptor, glyphReader);

				default:
					return null;
			}
		}

		private static External.Fixed.Content.Font ReadType0(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader)
		{
			// DescendantFonts must hold a dictionary as its first element; any further descendants
			// are not read.
			Array descendantsFonts = fontDictionary.GetArray("DescendantFonts");
			Dictionary descendantsFont = (Dictionary)descendantsFonts[0];
			// ToUnicode comes from the Type0 dictionary, not the descendant, and is handed down.
			UnicodeMap unicodeMap = GetUnicodeMap(fontDictionary);

			return ReadCIDFontType(descendantsFont, glyphReader, unicodeMap);
		}

		private static External.Fixed.Content.Font ReadType1(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader, bool multipleMaster)
		{
			// Type1 and MMType1 share this path; isAdobeFont true lets standard Type1 family names
			// map to installed equivalents.
			return GetFont(baseFont, fontDescriptor, glyphReader, true, GetCharWidthMap(fontDictionary, fontDescriptor), GetUnicodeMap(fontDictionary), GetFontEncoding(fontDictionary), false);
		}

		private static External.Fixed.Content.Font ReadType3(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader)
		{
			return GetFont(baseFont, fontDescriptor, glyphReader, true, GetCharWidthMap(fontDictionary, fontDescriptor), GetUnicodeMap(fontDictionary), GetFontEncoding(fontDictionary), false);
		}

		private static External.Fixed.Content.Font ReadTrueType(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader)
		{
			return GetFont(baseFont, fontDescriptor, glyphReader, false, GetCharWidthMap(fontDictionary, fontDescriptor), GetUnicodeMap(fontDictionary), GetFontEncoding(fontDictionary), false);
		}

		private static External.Fixed.Content.Font ReadCIDFontType(Dictionary fontDictionary, GlyphTypefaceReader glyphReader, UnicodeMap unicodeMap)
		{
			string baseFont = fontDictionary.GetString("BaseFont");
			Dictionary fontDescriptor = fontDictionary.GetDictionary("FontDescriptor");

			switch (fontDictionary.GetString("Subtype"))
			{
				case "CIDFontType0":
					return ReadCIDFontType0(fontDictionary, baseFont, fontDescriptor, glyphReader, unicodeMap);

				case "CIDFontType2":
					return ReadCIDFontType2(fontDictionary, baseFont, fontDescriptor, glyphReader, unicodeMap);

				default:
					return null;
			}
		}

		private static External.Fixed.Content.Font ReadCIDFontType0(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader, UnicodeMap unicodeMap)
		{
			// CID fonts get no width map or encoding here, and isCid marks them for the Font;
			// CIDFontType0 counts as an Adobe font, CIDFontType2 does not.
			return GetFont(baseFont, fontDescriptor, glyphReader, true, null, unicodeMap, null, true);
		}

		private static External.Fixed.Content.Font ReadCIDFontType2(Dictionary fontDictionary, string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader, UnicodeMap unicodeMap)
		{
			return GetFont(baseFont, fontDescriptor, glyphReader, false, null, unicodeMap, null, true);
		}

		private static External.Fixed.Content.Font GetFont(string baseFont, Dictionary fontDescriptor, GlyphTypefaceReader glyphReader, bool isAdobeFont, CharWidthMap widthMap, UnicodeMap unicodeMap, FontEncoding encoding, bool isCid)
		{
			GlyphTypeface baseTypeface = GetGlyphTypeface(fontDescriptor, glyphReader);

			// Ascent and Descent stay null without a descriptor or when the entries are absent.
			double? ascent = null;
			double? descent = null;

			if (fontDescriptor != null)
			{
				ascent = fontDescriptor.GetNumberOrNull("Ascent");
				descent = fontDescriptor.GetNumberOrNull("Descent");
			}


			return new External.Fixed.Content.Font(GetTypeface(baseFont, isAdobeFont, fontDescriptor), baseTypeface, widthMap, unicodeMap, encoding, ascent, descent, isCid);
		}

		private static CharWidthMap GetCharWidthMap(Dictionary fontDictionary, Dictionary fontDescriptor)
		{
			int? firstChar = fontDictionary.GetIntegerOrNull("FirstChar");
			int? lastChar = fontDictionary.GetIntegerOrNull("LastChar");
			Array widthsArray = fontDictionary.GetArray("Widths");

			double? missingWidth = fontDescriptor != null ? fontDescriptor.GetNumberOrNull("MissingWidth") : (double?)null;

			// FirstChar, LastChar and Widths are all required, and with any one missing there is
			// no width map; MissingWidth is optional.
			if (firstChar == null || lastChar == null || widthsArray == null)
				return null;

			return new CharWidthMap((char)(int)firstChar, (char)(int)lastChar, PdfContentConvert.ToNumberArray(widthsArray), missingWidth);
		}

		private static UnicodeMap GetUnicodeMap(Dictionary fontDictionary)
		{
			Dictionary toUnicode = fontDictionary.GetDictionary("ToUnicode");

			if (toUnicode == null)
				return null;

			return UnicodeMap.Read(toUnicode.GetStream());
		}

		private static FontEncoding GetFontEncoding(Dictionary fontDictionary)
		{
			// Only a dictionary-valued Encoding is passed on; a plain name such as WinAnsiEncoding
			// reaches FontEncoding.Read as null.
			return FontEncoding.Read(fontDictionary["Encoding"] as Dictionary);
		}

		private static GlyphTypeface GetGlyphTypeface(Dictionary fontDescriptor, GlyphTypefaceReader glyphReader)
		{
			if (fontDescriptor == null)
				return null;

			// FontFile2 is tried first; FontFile3 is used only when its Subtype is OpenType, and
			// any other case gives null.
			Dictionary fontFile = fontDescriptor.GetDictionary("FontFile2");
			if (fontFile != null)
				return glyphReader.Read(fontFile.GetStream());

			fontFile = fontDescriptor.GetDictionary("FontFile3");
			if (fontFile != null && fontFile.GetString("Subtype") == "OpenType")
				return glyphReader.Read(fontFile.GetStream());

			return null;
		}

		private static Typeface GetTypeface(string baseFont, bool isAdobeFont, Dictionary fontDescriptor)
		{
			bool isBaseFont = true;
			// With no BaseFont, FontName is tried and then FontFamily; a FontFamily value is a
			// family name, not a PostScript name, so it skips the canonical lookup below.
			if (string.IsNullOrEmpty(baseFont) && fontDescriptor != null)
			{
				baseFont = fontDescriptor.GetString("FontName");
				if (string.IsNullOrEmpty(baseFont))
				{
					baseFont = fontDescriptor.GetString("FontFamily");
					isBaseFont = false;
				}
			}

			if (isBaseFont && !string.IsNullOrEmpty(baseFont))
			{
				// remove any pdf subset
				int subset = baseFont.IndexOf('+');
				// The subset tag is stripped only when '+' is past the first character, e.g.
				// "ABCDEF+Arial-BoldMT" becomes "Arial-BoldMT".
				if (subset > 0)
					baseFont = baseFont.Substring(subset + 1);

				// A canonical system typeface found by PostScript name is returned at once,
				// ignoring the descriptor's style data.
				Typeface canonicalTypeface = RalsaLin.Drawing.Text.CanonicalFonts.GetCanonicalSystemTypefaceByPostScriptName(baseFont, RalsaLin.Drawing.StyleSimulations.None)?.GetWpf(null);
				if (canonicalTypeface != null)
					return canonicalTypeface;
			}

			FontStyle style = FontStyles.Normal;
			FontWeight weight = FontWeights.Normal;
			FontStretch stretch = FontStretches.Normal;

			string familyName = GetFamilyNameAndStyles(baseFont, ref style, ref weight, ref stretch);

			if (fontDescriptor != null)
			{
				string fontStretch = fontDescriptor.GetString("FontStretch");
				if (!string.IsNullOrEmpty(fontStretch) && stretches.ContainsKey(fontStretch))
					stretch = stretches[fontStretch];

				// Descriptor values override what the name gave; FontWeight needs an exact table
				// value, so 700 gives Bold while 650 keeps the parsed weight.
				double? fontWeight = fontDescriptor.GetNumberOrNull("FontWeight");
				if (fontWeight != null && weightValues.ContainsKey((double)fontWeight))
					weight = weightValues[(double)fontWeight];

				// A nonzero ItalicAngle or the descriptor's Italic flag (value 64) forces Italic.
				double? italicAngle = fontDescriptor.GetNumberOrNull("ItalicAngle");
				if (italicAngle != null && (double)italicAngle != 0)
					style = FontStyles.Italic;

				int? flags = fontDescriptor.GetIntegerOrNull("Flags");
				if (flags != null && ((int)flags & 0x40) != 0)
					style = FontStyles.Italic;
			}

			// Applied to the parsed family, e.g. "Helvetica-Bold" gives family Helvetica with Bold
			// weight, then Arial.
			if (isAdobeFont)
				familyName = GetStandardType1Alternative(familyName);

			return new Typeface(baseUri != null ? new FontFamily(baseUri, "./#" + familyName) : new FontFamily(familyName), style, weight, stretch);
		}

		private static string GetFamilyNameAndStyles(string baseFont, ref FontStyle style, ref FontWeight weight, ref FontStretch stretch)
		{
			if (baseFont == null)
				baseFont = string.Empty;

			// remove any pdf subset
			int subset = baseFont.IndexOf('+');
			if (subset > 0)
				baseFont = baseFont.Substring(subset + 1);

			// Splits at the first '-' or ',': "Arial,BoldItalic" gives family "Arial" and style
			// part "BoldItalic".
			int separatorPos = baseFont.IndexOfAny(baseFontSeparators);
			string familyName;
			string styleName;

			if (separatorPos >= 0)
			{
				familyName = baseFont.Substring(0, separatorPos);
				styleName = baseFont.Substring(separatorPos + 1);
			}
			else
			{
				familyName = baseFont;
				styleName = string.Empty;
			}

			// Words after the first in the family part are read as style tokens from the end
			// backwards, stopping at the first that UpdateTypeface rejects. For example "Arial
			// Narrow Bold" sets Bold weight and Condensed stretch, and the returned family name
			// still contains those words.
			string[] styleTokens = familyName.Split(whitespaces, StringSplitOptions.RemoveEmptyEntries);
			for (int i = styleTokens.Length - 1; i >= 1; i--)
			{
				if (!UpdateTypeface(styleTokens[i], ref style, ref weight, ref stretch))
					break;
			}

			// The style part is always applied; an empty one matches nothing.
			UpdateTypeface(styleName, ref style, ref weight, ref stretch);

			return familyName;
		}

		private static bool UpdateTypeface(string styleName, ref FontStyle style, ref FontWeight weight, ref FontStretch stretch)
		{
			bool update = false;

			// Matching is by case-insensitive substring, so one token can hit several names; for
			// style and stretch a later match in table order replaces an earlier one.
			foreach (var pair in styles)
			{
				if (styleName.IndexOf(pair.Key, StringComparison.OrdinalIgnoreCase) >= 0)
				{
					style = pair.Value;
					update = true;
				}
			}

			foreach (var pair in weights)
			{
				if (styleName.IndexOf(pair.Key, StringComparison.OrdinalIgnoreCase) >= 0)
				{
					// Weight only ever rises: "ExtraBold" matches both ExtraBold and Bold and ends
					// at ExtraBold, while "Light" leaves Normal unchanged and does not count as an
					// update.
					if (pair.Value.ToOpenTypeWeight() > weight.ToOpenTypeWeight())
					{
						weight = pair.Value;
						update = true;
					}
				}
			}

			foreach (var pair in stretches)
			{
				if (styleName.IndexOf(pair.Key, StringComparison.OrdinalIgnoreCase) >= 0)
				{
					stretch = pair.Value;
					update = true;
				}
			}

			return update;
		}

		private static IDictionary<string, T> GetStaticProperties<T>(Type type)
		{
			Dictionary<string, T> dictionary = new Dictionary<string, T>(StringComparer.OrdinalIgnoreCase);
			// Collects every public static property of the given type whose type is exactly T,
			// keyed by property name.
			foreach (PropertyInfo propertyInfo in type.GetProperties(BindingFlags.Public | BindingFlags.Static))
			{
				if (propertyInfo.PropertyType == typeof(T))
					dictionary[propertyInfo.Name] = (T)propertyInfo.GetValue(null, null);
			}

			return dictionary;
		}

		private static string GetStandardType1Alternative(string familyName)
		{
			// Exact, case-sensitive matches only; other names pass through unchanged.
			switch (familyName)
			{
				case "Times":
				case "TimesNewRoman":
					return "Times New Roman";
				case "Helvetica":
					return "Arial";
				case "Courier":
					return "Courier New";
				case "ZapfDingbats":
					return "Wingdings";
				default:
					return familyName;
			}
		}
	}
}
