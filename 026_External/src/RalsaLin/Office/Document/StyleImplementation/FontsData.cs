/*
 * Holds three font names, for ASCII, East Asian and high-ANSI text, as an immutable value compared
 * field by field. Each Set method returns a new instance with one slot replaced, so a FontsData
 * can be shared without being changed.
 */
using System;

namespace RalsaLin.Office.Document.StyleImplementation
{
	internal struct FontsData : IEquatable<FontsData>
	{
		/// <summary>
		/// All three slots are null, so IsEmpty is true; new FontsData(null) gives an equal value.
		/// </summary>
		public static readonly FontsData Empty = default(FontsData);

		private readonly string ascii;
		private readonly string eastAsian;
		private readonly string highAnsi;


		/// <summary>
		/// Copies one name into all three slots, so new FontsData("X") equals new FontsData("X",
		/// "X", "X").
		/// </summary>
		public FontsData(string fontName)
			: this(fontName, fontName, fontName)
		{
		}

		public FontsData(string ascii, string eastAsian, string highAnsi)
		{
			this.ascii = ascii;
			this.eastAsian = eastAsian;
			this.highAnsi = highAnsi;
		}

		public string ASCII { get { return ascii; } }
		public string EastAsian { get { return eastAsian; } }
		public string HighANSI { get { return highAnsi; } }

		public bool IsEmpty { get { return (ascii == null) && (eastAsian == null) && (highAnsi == null); } }


		#region Methods

		public FontsData SetASCII(string value) { return new FontsData(value, eastAsian, highAnsi); }
		public FontsData SetEastAsian(string value) { return new FontsData(ascii, value, highAnsi); }
		public FontsData SetHighANSI(string value) { return new FontsData(ascii, eastAsian, value); }

		#endregion

		#region Equatable

		public bool Equals(FontsData other)
		{
			// String == compares contents, so instances built from equal but distinct string
			// objects are equal.
			return (ascii == other.ascii) && (eastAsian == other.eastAsian) && (highAnsi == other.highAnsi);
		}

		public override bool Equals(object obj)
		{
			if (ReferenceEquals(null, obj)) return false;
			return obj is FontsData && Equals((FontsData)obj);
		}

		public override int GetHashCode()
		{
			// Overflow wraps instead of throwing; a null slot contributes 0, so Empty hashes to 0.
			unchecked
			{
				int result = (ascii != null ? ascii.GetHashCode() : 0);
				result = (result * 397) ^ (eastAsian != null ? eastAsian.GetHashCode() : 0);
				result = (result * 397) ^ (highAnsi != null ? highAnsi.GetHashCode() : 0);
				return result;
			}
		}

		public static bool operator ==(FontsData first, FontsData second)
		{
			return first.Equals(second);
		}

		public static bool operator !=(FontsData first, FontsData second)
		{
			return first.Equals(second) == false;
		}

		#endregion
	}
}
