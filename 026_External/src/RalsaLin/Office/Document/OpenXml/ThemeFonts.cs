/*
 * Holds the minor and major theme font names for Latin and East Asian text; GetFontName maps a
 * Schemas theme font type to one of them and gives null for any other value.
 */
namespace RalsaLin.Office.Document.OpenXml
{
	/// <summary>
	/// Represents the theme fonts.
	/// </summary>
	internal sealed class ThemeFonts
	{
		public string MinorLatin { get; set; }

		public string MajorLatin { get; set; }

		public string MinorEastAsia { get; set; }

		public string MajorEastAsia { get; set; }

		public string GetFontName(string themeFontType)
		{
			switch (themeFontType)
			{
				case Schemas.minorLatin: return MinorLatin;
				case Schemas.majorLatin: return MajorLatin;
				case Schemas.minorAsia: return MinorEastAsia;
				case Schemas.majorAsia: return MajorEastAsia;
			}
			return null;
		}
	}
}
