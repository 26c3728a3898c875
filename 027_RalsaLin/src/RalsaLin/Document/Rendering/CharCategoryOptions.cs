using System;

namespace RalsaLin.Document.Rendering
{
    /// <summary>Modifies a character's Unicode category to be East Asian or complex script in special cases.</summary>
	[Flags]
	internal enum CharCategoryOptions
	{
        /// <summary>No modification is made.</summary>
        None = 0,

        /// <summary>Specifies that East Asian (Japanese, Chinese, Korean, etc.) characters are always  classified as such, even if theynormally would be considered HighANSI. (I.e., the hint indicates that the character is East Asian even if it otherwise would not be.)</summary>
        HintEastAsia = 1,

        /// <summary>Specifies that the East Asian language is Chinese.</summary>
        EastAsiaLangZH = 2,

        /// <summary>Specifies that the East Asian character set is Big5 or GB2312.</summary>
        EastAsianCharSetIsBig5OrGB2312 = 4,

        /// <summary>Specifies that a character should be of the complex-script category, rather than showing High ANSI, ASCII, or East Asian.</summary>
        ComplexScript = 8,

        /// <summary>Indicates that the character has a right-to-left (i.e. bi-directional) character from the Arabic, Syriac, Hebrew, or Thaan alphabets and therefore is to be rendered using complex script markup, as if the Arabic-Bidi option were specified.</summary>
        RightToLeft = 16
	}
}
