/*
 * Defines character classes stored in one byte each; Unspecified has no explicit value and so
 * takes 7, one past the member before it.
 */
namespace RalsaLin.Document.Rendering
{
    /// <summary>Specifies different Unicode character classifications.</summary>
    /// <exclude />
	internal enum UnicodeClassification : byte
	{
		None = 0,
		ASCII = 1,
		HighANSI = 2,
		EastAsian = 3,
		HighANSIOrEastAsianIfHintEastAsia = 4,
		HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH = 5,
		HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312 = 6,
		Unspecified,
	}
}
