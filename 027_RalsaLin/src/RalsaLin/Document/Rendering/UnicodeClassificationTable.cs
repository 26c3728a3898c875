/*
 * Builds a lookup table that gives each UTF-16 code unit a classification, used to choose between
 * ASCII, high-ANSI, East Asian and complex-script handling of text. The static constructor fills
 * the table once by writing block ranges in sequence, where a later write replaces an earlier one.
 * It then turns entries still left Unspecified into HighANSI. Three of the classes are conditional
 * and resolve to East Asian only when caller flags say so. IsEastAsianChar answers with a single
 * hint flag. GetCharCategory resolves the conditional classes against CharCategoryOptions flags
 * and also routes complex-script text into its own category.
 */
namespace RalsaLin.Document.Rendering
{
    static class UnicodeClassificationTable
    {
        /// <summary>
        /// One entry per char value from 0 to 0xFFFF, so indexing by any char stays in range.
        /// </summary>
        readonly static UnicodeClassification[] table;

        static UnicodeClassificationTable()
        {
            // Entries start at the enum's default value; the ranges below are written in order and
            // later writes replace earlier ones.
            table = new UnicodeClassification[0x10000];
            Set(0x0000, 0x007F, UnicodeClassification.ASCII); // C0 Controls and Basic Latin
            Set(0x00A0, 0x00FF, UnicodeClassification.HighANSI); // C1 Controls and Latin-1 Supplement
            // These overrides must follow the 0x00A0–0x00FF Set; placed before it, they would be
            // overwritten with HighANSI.
            Override(0x00A1, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00A4, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00A7, 0x00A8, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00AA, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00AD, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00AF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00B0, 0x00B4, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00B6, 0x00BA, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00BC, 0x00BF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00D7, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            Override(0x00F7, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // Characters in this class need both the East Asia hint and the Chinese language flag
            // to count as East Asian in GetCharCategory.
            Override(0x00E0, 0x00E1, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00E8, 0x00EA, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00EC, 0x00ED, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00F2, 0x00F3, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00F9, 0x00FA, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00FC, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            // This class becomes East Asian with the hint plus either the Chinese language flag or
            // the Big5/GB2312 charset flag.
            Set(0x0100, 0x017F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312); // Latin Extended-A
            Set(0x0180, 0x024F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312); // Latin Extended-B
            Set(0x0250, 0x02AF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312); // IPA Extensions
            Set(0x02B0, 0x02FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Spacing Modifier Letters
            Set(0x0300, 0x036F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Combining Diacritical Marks
            Set(0x0370, 0x03CF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Greek and Coptic
            Set(0x0400, 0x04FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Cyrillic
            // These right-to-left blocks are classed ASCII; GetCharCategory reports them as
            // ComplexScript only when the caller passes ComplexScript or RightToLeft.
            Set(0x0590, 0x05FF, UnicodeClassification.ASCII); // Hebrew
            Set(0x0600, 0x06FF, UnicodeClassification.ASCII); // Arabic
            Set(0x0700, 0x074F, UnicodeClassification.ASCII); // Syriac
            Set(0x0750, 0x077F, UnicodeClassification.ASCII); // Arabic Supplement
            Set(0x0780, 0x07BF, UnicodeClassification.ASCII); // Thaana
            Set(0x1100, 0x11FF, UnicodeClassification.EastAsian); // Hangul Jamo
            Set(0x1E00, 0x1EFF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH); // Latin Extended Additional
            Set(0x1F00, 0x1FFF, UnicodeClassification.HighANSI); // Greek Extended
            Set(0x2000, 0x206F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // General Punctuation
            Set(0x2070, 0x209F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Superscripts and Subscripts
            Set(0x20A0, 0x20CF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Currency Symbols
            Set(0x20D0, 0x20FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Combining Marks for Symbols
            Set(0x2100, 0x214F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Letterlike Symbols
            Set(0x2150, 0x218F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Number Forms
            Set(0x2190, 0x21FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Arrows
            Set(0x2200, 0x22FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Mathematical Operators
            Set(0x2300, 0x23FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Miscellaneous Technical
            Set(0x2400, 0x243F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Control Pictures
            Set(0x2440, 0x245F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Optical Character Recognition
            Set(0x2460, 0x24FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Enclosed Alphanumerics
            Set(0x2500, 0x257F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Box Drawing
            Set(0x2580, 0x259F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Block Elements
            Set(0x25A0, 0x25FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Geometric Shapes
            Set(0x2600, 0x26FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Miscellaneous Symbols
            Set(0x2700, 0x27BF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Dingbats
            Set(0x2E80, 0x2EFF, UnicodeClassification.EastAsian); // CJK Radicals Supplement
            Set(0x2F00, 0x2FDF, UnicodeClassification.EastAsian); // Kangxi Radicals
            Set(0x2FF0, 0x2FFF, UnicodeClassification.EastAsian); // Ideographic Description Characters
            Set(0x3000, 0x30FF, UnicodeClassification.EastAsian); // CJK Symbols and Punctuation, Hiragana and Katakana
            Set(0x3100, 0x312F, UnicodeClassification.EastAsian); // Bopomofo
            Set(0x3130, 0x318F, UnicodeClassification.EastAsian); // Hangul Compatibility Jamo
            Set(0x3190, 0x319F, UnicodeClassification.EastAsian); // Kanbun
            Set(0x3200, 0x32FF, UnicodeClassification.EastAsian); // Enclosed CJK Letters and Months
            Set(0x3300, 0x33FF, UnicodeClassification.EastAsian); // CJK Compatibility
            Set(0x3400, 0x4DBF, UnicodeClassification.EastAsian); // CJK Unified Ideographs Extension A
            Set(0x4E00, 0x9FAF, UnicodeClassification.EastAsian); // CJK Unified Ideographs
            Set(0xA000, 0xA48F, UnicodeClassification.EastAsian); // Yi Syllables and Radicals
            Set(0xA490, 0xA4CF, UnicodeClassification.EastAsian); // Yi Syllables and Radicals
            Set(0xAC00, 0xD7AF, UnicodeClassification.EastAsian); // Hangul
            // Surrogate halves are classed East Asian, so a character outside the Basic
            // Multilingual Plane, looked up one code unit at a time, is treated as East Asian.
            Set(0xD800, 0xDB7F, UnicodeClassification.EastAsian); // Non-Private Use High Surrogates
            Set(0xDB80, 0xDBFF, UnicodeClassification.EastAsian); // Private Use High Surrogates
            Set(0xDC00, 0xDFFF, UnicodeClassification.EastAsian); // Low Surrogates
            // The Private Use Area follows the hint alone, like the symbol blocks above it.
            Set(0xE000, 0xF8FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Private Use Area
            Set(0xF900, 0xFAFF, UnicodeClassification.EastAsian); // CJK Compatibility Ideographs
            Set(0xFB00, 0xFB1C, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia); // Alphabetic Presentation Forms
            Set(0xFB1D, 0xFB4F, UnicodeClassification.ASCII); // Hebrew Presentation Forms
            Set(0xFB50, 0xFDFF, UnicodeClassification.ASCII); // Arabic Presentation Forms A
            Set(0xFE30, 0xFE4F, UnicodeClassification.EastAsian); // CJK Compatibility Forms
            Set(0xFE50, 0xFE6F, UnicodeClassification.EastAsian); // Small Form Variants
            Set(0xFE70, 0xFEFE, UnicodeClassification.ASCII); // Arabic Presentation Forms B
            Set(0xFF00, 0xFFEF, UnicodeClassification.EastAsian); // Halfwidth and Fullwidth Forms

            // Gaps that no range covers, such as 0x0080–0x009F, 0x0500–0x058F or 0xFFF0–0xFFFF,
            // become HighANSI here.
            for (int i = 0; i < table.Length; ++i)
            {
                // Set all unspecified characters to High ANSI

                if (table[i] == UnicodeClassification.Unspecified)
                    table[i] = UnicodeClassification.HighANSI;
            }
        }

        /// <summary>
        /// Writes value over every code point from start to end inclusive, replacing whatever was
        /// there before.
        /// </summary>
        static void Set(int start, int end, UnicodeClassification value)
        {
            for (int i = start; i <= end; ++i)
            {
                table[i] = value;
            }
        }

        /// <summary>
        /// Single-code-point form of the range Override.
        /// </summary>
        static void Override(int codePoint, UnicodeClassification value)
        {
            Override(codePoint, codePoint, value);
        }

        /// <summary>
        /// Behaves exactly like Set, overwriting start to end inclusive; its result depends on
        /// running after the range it corrects.
        /// </summary>
        static void Override(int start, int end, UnicodeClassification value)
        {
            for (int i = start; i <= end; ++i)
            {
                table[i] = value;
            }
        }

        /// <summary>
        /// EastAsian always returns true. The three conditional classes return isEastAsiaHint
        /// alone, ignoring their language and charset conditions, and everything else returns
        /// false. So 0x00E8 with the hint gives true here, while GetCharCategory would also require
        /// EastAsiaLangZH.
        /// </summary>
        public static bool IsEastAsianChar(char c, bool isEastAsiaHint)
        {
            switch (table[c])
            {
                case UnicodeClassification.EastAsian:
                    return true;
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia:
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH:
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312:
                    return isEastAsiaHint;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Works in three steps. Conditional classes first resolve to EastAsian or HighANSI from
        /// the option flags. A resolved EastAsian with HintEastAsia then returns at once. Otherwise
        /// ComplexScript or RightToLeft forces ComplexScript before the plain mapping.
        /// </summary>
        public static CharCategory GetCharCategory(char c, CharCategoryOptions options)
        {
            UnicodeClassification unicodeClassification = table[c];
            switch (unicodeClassification)
            {
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia:
                    // Only the hint flag matters for this class; 0x2192 from Arrows becomes
                    // EastAsian with HintEastAsia and HighANSI without it.
                    unicodeClassification = (options & CharCategoryOptions.HintEastAsia) != 0 ?
                        UnicodeClassification.EastAsian : UnicodeClassification.HighANSI;
                    break;

                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH:
                    // 0x00E8 becomes EastAsian only when HintEastAsia and EastAsiaLangZH are both
                    // set; either flag alone leaves it HighANSI.
                    unicodeClassification =
                        ((options & CharCategoryOptions.HintEastAsia) != 0 && (options & CharCategoryOptions.EastAsiaLangZH) != 0) ?
                            UnicodeClassification.EastAsian : UnicodeClassification.HighANSI;
                    break;
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312:
                    // The hint plus at least one of the two flags is needed. 0x0101 with
                    // HintEastAsia and EastAsianCharSetIsBig5OrGB2312 becomes EastAsian, while
                    // HintEastAsia alone makes it HighANSI.
                    unicodeClassification =
                        ((options & CharCategoryOptions.HintEastAsia) != 0 && 
                        (options & (CharCategoryOptions.EastAsiaLangZH | CharCategoryOptions.EastAsianCharSetIsBig5OrGB2312)) != 0) ?
                            UnicodeClassification.EastAsian : UnicodeClassification.HighANSI;
                    break;
            }

            // Checked before the complex-script test, so with the hint set an East Asian character
            // stays EastAsian even when RightToLeft is passed.
            if (unicodeClassification == UnicodeClassification.EastAsian && (options & CharCategoryOptions.HintEastAsia) != 0)
                return CharCategory.EastAsian;

            // Every remaining character, including ASCII 'a' and East Asian characters without the
            // hint, becomes ComplexScript when either flag is set.
            if ((options & (CharCategoryOptions.ComplexScript | CharCategoryOptions.RightToLeft)) != 0)
            {
                return CharCategory.ComplexScript;
            }

            // With no hint and no complex-script flags, 0x4E00 still maps to EastAsian here
            // because its class is unconditionally EastAsian.
            switch (unicodeClassification)
            {
                case UnicodeClassification.EastAsian:
                    return CharCategory.EastAsian;
                case UnicodeClassification.HighANSI:
                    return CharCategory.HAnsi;
                case UnicodeClassification.ASCII:
                    return CharCategory.Ascii;
                // Any other value, such as Unspecified, falls back to HAnsi.
                default:
                    return CharCategory.HAnsi;
            }
        }
    }
}
