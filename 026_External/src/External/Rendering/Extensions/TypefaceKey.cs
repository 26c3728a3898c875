/*
 * Value key pairing a font name with a TypefaceStyle, used by TypefaceCache and the fallback
 * resolver. The static constructor reads the public static members of WPF's FontStyles,
 * FontWeights and FontStretches into name tables, leaving out Normal and Regular. It adds W700 and
 * Cond, then joins all names into one case-insensitive pattern for a style word after a comma or
 * space. Create cuts the last such word off a font name and appends Arial as a further family;
 * weight changes only for W-digit words. CreateTypeface then chooses a typeface from a loaded
 * family, and ToString builds a readable name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Media;

namespace External.Rendering.Extensions
{
	internal struct TypefaceKey : IEquatable<TypefaceKey>
	{
		private static readonly IDictionary<string, FontStyle> fontStyles;
		private static readonly IDictionary<string, FontWeight> fontWeights;
		private static readonly IDictionary<string, FontStretch> fontStretches;
		private static readonly Regex typefaceRegex;

		static TypefaceKey()
		{
			fontStyles = new Dictionary<string, FontStyle>();
			fontWeights = new Dictionary<string, FontWeight>();
			fontStretches = new Dictionary<string, FontStretch>();

			foreach (System.Reflection.PropertyInfo staticProperty in typeof(FontStyles).GetProperties(System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public))
			{
				if (staticProperty.PropertyType == typeof(FontStyle) && staticProperty.Name != "Normal")
				{
					fontStyles.Add(staticProperty.Name, (FontStyle)staticProperty.GetValue(null, null));
				}
			}

			foreach (System.Reflection.PropertyInfo staticProperty in typeof(FontWeights).GetProperties(System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public))
			{
				if (staticProperty.PropertyType == typeof(FontWeight) && staticProperty.Name != "Normal" && staticProperty.Name != "Regular")
				{
					fontWeights.Add(staticProperty.Name, (FontWeight)staticProperty.GetValue(null, null));
				}
			}

			foreach (System.Reflection.PropertyInfo staticProperty in typeof(FontStretches).GetProperties(System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public))
			{
				if (staticProperty.PropertyType == typeof(FontStretch) && staticProperty.Name != "Normal")
				{
					fontStretches.Add(staticProperty.Name, (FontStretch)staticProperty.GetValue(null, null));
				}
			}

			// W700 maps to DemiBold rather than Bold, so IsBold is false for such keys.
			fontWeights.Add("W700", FontWeights.DemiBold); // For DemiBold fonts!
			fontStretches.Add("Cond", FontStretches.Condensed); // For Condensed fonts!

			StringBuilder stringBuilder = new StringBuilder();

			foreach (string fontStyleName in fontStyles.Keys)
			{
				stringBuilder.Append(fontStyleName).Append('|');
			}

			foreach (string fontWeightName in fontWeights.Keys)
			{
				stringBuilder.Append(fontWeightName).Append('|');
			}

			foreach (string fontStretchName in fontStretches.Keys)
			{
				stringBuilder.Append(fontStretchName).Append('|');
			}

			// Removes the trailing '|'. At least the two names added above are always present, so
			// the length is never zero here.
			stringBuilder.Length -= 1;

			// Example: in "Arial Bold" the pattern matches " Bold", with the Word group holding
			// "Bold".
			typefaceRegex = new Regex(@"[,\ ](?<Word>" + stringBuilder + @")", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.CultureInvariant);
		}

		private readonly string fontName;
		private readonly TypefaceStyle style;

		public static TypefaceKey Create(string fontName, bool italic, bool bold)
		{
			if (fontName != null)
			{
				Match match = typefaceRegex.Match(fontName);

				if (match.Success)
				{
					// The last match wins. For "Foo Bold Italic" it is " Italic" at index 8, so
					// the family becomes "Foo Bold,Arial".
					while (match.NextMatch().Success)
					{
						match = match.NextMatch();
					}

					string fontFamilyName;

					if (match.Index == 0)
					{
						// A name that starts with a separator and a style word, such as ",Bold",
						// keeps no family of its own and falls back to Arial.
						fontFamilyName = "Arial";
					}
					else
					{
						fontFamilyName = fontName.Substring(0, match.Index);

						if (fontFamilyName[fontFamilyName.Length - 1] != ',')
						{
							fontFamilyName += ',';
						}

						fontFamilyName += "Arial";
					}

					string match_Word = match.Groups["Word"].Value;

					// Example: "Foo,W700" with italic true gives the family "Foo,Arial", Italic
					// style and DemiBold weight; the bold argument is ignored. A W-digit word
					// missing from the table gives Normal weight.
					if (match_Word.Length >= 2 && match_Word[0] == 'W' && char.IsDigit(match_Word[1])) // Ex: 'W700'
					{
						TypefaceStyle style = CreateStyle(italic, bold);

						FontWeight fontWeight;

						return new TypefaceKey(fontFamilyName, new TypefaceStyle(style.FontStyle, fontWeights.TryGetValue(match_Word, out fontWeight) ? fontWeight : FontWeights.Normal));
					}
					else
					{
						// Other style words are only cut off; the style still comes from the
						// italic and bold arguments alone. So "Verdana Bold" with bold false
						// becomes "Verdana,Arial" at Normal weight.
						return new TypefaceKey(fontFamilyName, CreateStyle(italic, bold));
					}
				}
				else
				{
					// With no style word, the name is kept exactly as given.
					return new TypefaceKey(fontName, CreateStyle(italic, bold));
				}
			}
			else
			{
				return new TypefaceKey(null, CreateStyle(italic, bold));
			}
		}

		private static TypefaceStyle CreateStyle(bool italic, bool bold)
		{
			return italic ? (bold ? new TypefaceStyle(FontStyles.Italic, FontWeights.Bold) : new TypefaceStyle(FontStyles.Italic, FontWeights.Normal)) : (bold ? new TypefaceStyle(FontStyles.Normal, FontWeights.Bold) : new TypefaceStyle(FontStyles.Normal, FontWeights.Normal));
		}

		public TypefaceKey(string fontName, TypefaceStyle style)
		{
			this.fontName = fontName;
			this.style = style;
		}

		public string FontName
		{
			get
			{
				return fontName;
			}
		}

		public bool IsItalic
		{
			get
			{
				return style.FontStyle == FontStyles.Italic;
			}
		}

		public bool IsBold
		{
			get
			{
				// True only for exactly FontWeights.Bold, so DemiBold or Black keys report false.
				return style.FontWeight == FontWeights.Bold;
			}
		}

		public FontFamily CreateFontFamily(Uri baseUri)
		{
			// Only the text before the first comma is loaded, so the appended ",Arial" never
			// chooses the family here.
			return fontName != null ? CreateFontFamily(baseUri, GetFontFamilyName(fontName)) : null;
		}

		private static string GetFontFamilyName(string fontName)
		{
			int n = fontName.IndexOf(',');

			return (n >= 0 ? fontName.Substring(0, n) : fontName).Trim();
		}

		private static FontFamily CreateFontFamily(Uri baseUri, string familyName)
		{
			FontFamily fontFamily = baseUri != null ? new FontFamily(baseUri, familyName) : new FontFamily(familyName);

			// A family with no typefaces yields null, which TypefaceCache treats as a failed load.
			return fontFamily.FamilyTypefaces.Count > 0 ? fontFamily : null;
		}

		public Typeface CreateTypeface(FontFamily fontFamily)
		{
			// Example: if every typeface in the family is Italic, Italic is required even when
			// Normal was requested.
			FontStyle? fontStyle = GetSingleFontStyle(fontFamily.GetTypefaces()) ?? style.FontStyle;
			FontWeight? fontWeight = GetSingleFontWeight(fontFamily.GetTypefaces()) ?? style.FontWeight;
			FontStretch? fontStretch = GetSingleFontStretch(fontFamily.GetTypefaces());

			// A style, weight or stretch that every typeface in the family shares is checked; otherwise
			// the requested style and weight are checked and stretch is skipped. With no match, the
			// first typeface is taken.
			foreach (Typeface typeface in fontFamily.GetTypefaces())
			{
				if ((fontStyle == null || typeface.Style == fontStyle) && (fontWeight == null || typeface.Weight == fontWeight) && (fontStretch == null || typeface.Stretch == fontStretch))
				{
					return typeface;
				}
			}

			return fontFamily.GetTypefaces().FirstOrDefault();
		}

		private FontStyle? GetFontStyle()
		{
			return fontName != null ? GetSingleFontStyle(CreateFontFamily(null, GetFontFamilyName(fontName)).GetTypefaces()) : null;
		}

		/// <summary>
		/// Returns the one style every typeface shares, null as soon as two differ, and also null
		/// for an empty sequence. The weight and stretch versions below follow the same rule.
		/// </summary>
		private static FontStyle? GetSingleFontStyle(IEnumerable<Typeface> typefaces)
		{
			FontStyle? originalStyle = null;

			foreach (Typeface typeface in typefaces)
			{
				FontStyle fontStyle = typeface.Style;

				if (originalStyle == null)
				{
					originalStyle = fontStyle;
				}
				else if (fontStyle != originalStyle)
				{
					return null;
				}
			}

			return originalStyle;
		}

		private FontWeight? GetFontWeight()
		{
			return fontName != null ? GetSingleFontWeight(CreateFontFamily(null, GetFontFamilyName(fontName)).GetTypefaces()) : null;
		}

		private static FontWeight? GetSingleFontWeight(IEnumerable<Typeface> typefaces)
		{
			FontWeight? originalWeight = null;

			foreach (Typeface typeface in typefaces)
			{
				FontWeight fontWeight = typeface.Weight;

				if (originalWeight == null)
				{
					originalWeight = fontWeight;
				}
				else if (fontWeight != originalWeight)
				{
					return null;
				}
			}

			return originalWeight;
		}

		private FontStretch? GetFontStretch()
		{
			return fontName != null ? GetSingleFontStretch(CreateFontFamily(null, GetFontFamilyName(fontName)).GetTypefaces()) : null;
		}

		private static FontStretch? GetSingleFontStretch(IEnumerable<Typeface> typefaces)
		{
			FontStretch? originalStretch = null;

			foreach (Typeface typeface in typefaces)
			{
				FontStretch fontStretch = typeface.Stretch;

				if (originalStretch == null)
				{
					originalStretch = fontStretch;
				}
				else if (fontStretch != originalStretch)
				{
					return null;
				}
			}

			return originalStretch;
		}

		public bool Equals(TypefaceKey other)
		{
			// Names are compared ordinally and case-sensitively, so "arial" and "Arial" are
			// different cache keys.
			return string.Equals(fontName, other.fontName) && style.Equals(other.style);
		}

		public override bool Equals(object obj)
		{
			return obj is TypefaceKey && Equals((TypefaceKey)obj);
		}

		public override int GetHashCode()
		{
			return fontName.GetHashCode() ^ style.GetHashCode();
		}

		/// <summary>
		/// Returns the bare name when it already names the key's style after its first character.
		/// Example: ("Arial Bold", bold) gives "Arial Bold", while ("Arial", italic bold) gives
		/// "Arial-Italic Bold". A word at index 0 does not count, because the checks require an
		/// index greater than zero.
		/// </summary>
		public override string ToString()
		{
			string fontFamilyName = fontName.Split(',')[0].Trim().ToUpperInvariant();

			return (fontFamilyName.IndexOf("BOLD", StringComparison.InvariantCulture) > 0 || fontFamilyName.IndexOf("BLACK", StringComparison.InvariantCulture) > 0) && IsBold ||
				(fontFamilyName.IndexOf("OBLIQUE", StringComparison.InvariantCulture) > 0 || fontFamilyName.IndexOf("ITALIC", StringComparison.InvariantCulture) > 0) && IsItalic ||
				(fontFamilyName.IndexOf("BOLDOBLIQUE", StringComparison.InvariantCulture) > 0 || fontFamilyName.IndexOf("BOLDITALIC", StringComparison.InvariantCulture) > 0) && IsBold && IsItalic ? fontName : fontName + "-" + style.FontStyle + (IsBold ? " Bold" : null);
		}
	}
}
