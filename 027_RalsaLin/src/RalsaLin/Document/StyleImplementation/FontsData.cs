/*
 * Holds an optional hint and one font name for each of four script ranges: ASCII, high ANSI, East
 * Asian and complex script. The value is immutable. FontName picks one name by the hint and falls
 * back through the others when a name is null. The Set methods return changed copies, and equality
 * compares the hint and all four names.
 */
#region using

using System;
using System.Reflection;

#endregion

namespace RalsaLin.Document.StyleImplementation
{
	#region FontsData

	[System.Reflection.Obfuscation]
	struct FontsData : IEquatable<FontsData>
	{
		#region Static members
		public static readonly FontsData Empty = new FontsData();
		#endregion

		#region Instance members
		readonly FontHint? hint;
		readonly string ascii;
		readonly string highAnsi;
		readonly string eastAsian;
		readonly string cs;

		/// <summary>
		/// Puts the same name in all four ranges and sets no hint, so FontName returns fontName
		/// whichever range is tried first.
		/// </summary>
		public FontsData(string fontName)
			: this(null, fontName, fontName, fontName, fontName)
		{
		}

		public FontsData(FontHint? hint, string ascii, string highAnsi, string eastAsian, string cs)
		{
			this.hint = hint;
			this.ascii = ascii;
			this.highAnsi = highAnsi;
			this.eastAsian = eastAsian;
			this.cs = cs;
		}

		public FontHint? Hint { get { return hint; } }
		public string ASCII { get { return ascii; } }
		public string EastAsian { get { return eastAsian; } }
		public string HighANSI { get { return highAnsi; } }
		public string CS { get { return cs; } }

		public bool IsEmpty
		{
			get
			{
				return
					hint == FontHint.Default &&
					String.IsNullOrEmpty(ascii) &&
					String.IsNullOrEmpty(highAnsi) &&
					String.IsNullOrEmpty(eastAsian) &&
					String.IsNullOrEmpty(cs);
			}
		}

		public string FontName
		{
			get
			{
				if (hint != null)
				{
					// EastAsia and ComplexScript put their own range first, and any other hint
					// uses the ASCII-first order below. Only null is skipped, so an empty string
					// ends the chain: with hint EastAsia, eastAsian "" and ascii "A", the result
					// is "".
					switch (hint)
					{
						case FontHint.EastAsia:
							return EastAsian ?? ASCII ?? HighANSI ?? CS;
						case FontHint.ComplexScript:
							return CS ?? ASCII ?? HighANSI ?? EastAsian;
					}
				}
				return ASCII ?? HighANSI ?? EastAsian ?? CS;
			}
		}

		/// <summary>
		/// Each Set method copies the other four fields into a new value and leaves the original
		/// unchanged.
		/// </summary>
		public FontsData SetASCII(string value)
		{
			return new FontsData(hint, value, highAnsi, eastAsian, cs);
		}

		public FontsData SetHighANSI(string value)
		{
			return new FontsData(hint, ascii, value, eastAsian, cs);
		}

		public FontsData SetEastAsian(string value)
		{
			return new FontsData(hint, ascii, highAnsi, value, cs);
		}

		public FontsData SetCS(string value)
		{
			return new FontsData(hint, ascii, highAnsi, eastAsian, value);
		}

		public bool Equals(FontsData other)
		{
			return
				hint == other.hint &&
				ascii == other.ascii &&
				highAnsi == other.highAnsi &&
				eastAsian == other.eastAsian &&
				cs == other.cs;
		}

		public override bool Equals(object obj)
		{
			if (!(obj is FontsData))
				return false;

			return Equals((FontsData)obj);
		}

		public override int GetHashCode()
		{
			// XORs the hint hash with the hash of each non-null name, so values that Equals treats
			// as equal get the same hash.
			return hint.GetHashCode() ^ (ascii != null ? ascii.GetHashCode() : 0) ^ (eastAsian != null ? eastAsian.GetHashCode() : 0) ^ (highAnsi != null ? highAnsi.GetHashCode() : 0) ^ (cs != null ? cs.GetHashCode() : 0);
		}

		public static bool operator ==(FontsData first, FontsData second)
		{
			return first.Equals(second);
		}

		public static bool operator !=(FontsData first, FontsData second)
		{
			return !(first == second);
		}

		#endregion
	}

	#endregion
}
