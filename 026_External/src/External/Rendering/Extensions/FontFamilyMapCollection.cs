/*
 * Provides fallback font names for a character from an embedded text resource, which the static
 * constructor parses once. The resource holds line pairs: a line of comma-separated decimal code
 * points or ranges written "first-last", followed by a line of comma-separated font names.
 * FindFallbackFontNames yields the names of every map whose ranges contain the character, in file
 * order, so one name can appear more than once.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;

namespace External.Rendering.Extensions
{
	internal static class FontFamilyMapCollection
	{
		static readonly FontFamilyMap[] maps;

		static FontFamilyMapCollection()
		{
			maps = Load();
		}

		static FontFamilyMap[] Load()
		{
			Assembly currentAssembly = Assembly.GetExecutingAssembly();

			using (Stream stream = currentAssembly.GetManifestResourceStream("External.Rendering.Extensions.FontFamilyMaps.txt"))
			using (StreamReader streamReader = new StreamReader(stream))
			{
				string unicode = streamReader.ReadLine();

				if (unicode != null)
				{
					List<FontFamilyMap> fontFamilyMaps = new List<FontFamilyMap>();

					// A final ranges line with no names line after it is dropped. An empty
					// resource leaves maps null.
					while (unicode != null)
					{
						string target = streamReader.ReadLine();

						if (target != null)
						{
							FontFamilyMap fontFamilyMap = new FontFamilyMap(unicode, target);

							fontFamilyMaps.Add(fontFamilyMap);
						}

						unicode = streamReader.ReadLine();
					}

					return fontFamilyMaps.ToArray();
				}

				return null;
			}
		}

		public static IEnumerable<string> FindFallbackFontNames(char c)
		{
			IEnumerable<string> fontNames;

			foreach (FontFamilyMap map in maps)
			{
				if (map.Contains(c))
				{
					fontNames = map.FontNames;

					foreach (string fontName in fontNames)
					{
						yield return fontName;
					}
				}
			}
		}

		private struct FontFamilyMap
		{
			private readonly UnicodeRange[] unicodeRanges;
			private readonly string[] fontNames;

			/// <summary>
			/// Example: "65-90,97" gives the ranges 65..90 and 97..97. Values are parsed as decimal
			/// integers, and int.Parse throws on text that is not numeric.
			/// </summary>
			static UnicodeRange[] ParseUnicodeRange(string unicode)
			{
				string[] ranges = unicode.Split(',');

				UnicodeRange[] unicodeRanges = new UnicodeRange[ranges.Length];

				for (int n = 0; n < ranges.Length; n++)
				{
					string range = ranges[n];

					if (range.Contains('-'))
					{
						string[] fields = range.Split('-');

						unicodeRanges[n] = new UnicodeRange(int.Parse(fields[0]), int.Parse(fields[1]));
					}
					else
					{
						int codePoint = int.Parse(range);

						unicodeRanges[n] = new UnicodeRange(codePoint, codePoint);
					}
				}

				return unicodeRanges;
			}

			static string[] ParseFontNames(string target)
			{
				// Names are trimmed, so "Arial, Segoe UI" becomes "Arial" and "Segoe UI".
				string[] fontNames = target.Split(',');

				for (int n = 0; n < fontNames.Length; n++)
				{
					fontNames[n] = fontNames[n].Trim();
				}

				return fontNames;
			}

			public FontFamilyMap(string unicode, string target)
			{
				unicodeRanges = ParseUnicodeRange(unicode);

				fontNames = ParseFontNames(target);
			}

			public IEnumerable<string> FontNames
			{
				get
				{
					return fontNames;
				}
			}

			public bool Contains(char c)
			{
				foreach (UnicodeRange unicodeRange in unicodeRanges)
				{
					if (unicodeRange.Contains(c))
					{
						return true;
					}
				}

				return false;
			}

			public override string ToString()
			{
				return string.Join("; ", fontNames);
			}

			private struct UnicodeRange
			{
				private readonly int first;
				private readonly int last;

				public UnicodeRange(int first, int last)
				{
					this.first = first;
					this.last = last;
				}

				public int First
				{
					get
					{
						return first;
					}
				}

				public int Last
				{
					get
					{
						return last;
					}
				}

				/// <summary>
				/// Both bounds are inclusive. A char is one UTF-16 code unit, so characters above
				/// U+FFFF are seen only as their surrogate halves.
				/// </summary>
				public bool Contains(char c)
				{
					int codePoint = Convert.ToInt32(c);

					return codePoint >= first && codePoint <= last;
				}

				public override string ToString()
				{
					// Prints "65-90" for a range and "97" for a single code point, the same form
					// the parser reads.
					return first != last ? first + "-" + last : first.ToString();
				}
			}
		}
	}
}
