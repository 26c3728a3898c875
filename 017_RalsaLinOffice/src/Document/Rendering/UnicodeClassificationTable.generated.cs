using System.Text;

namespace RalsaLin.Office.Document.Rendering {
    /// <summary>
    /// Lookup table that assigns each UTF-16 code unit a classification, used to choose between the
    /// Western (ASCII / High ANSI), East Asian and complex-script font slots. Some entries are
    /// conditional and are resolved per call from the caller's hint and language flags.
    /// </summary>
    internal static class UnicodeClassificationTable {
        private static readonly UnicodeClassification[] table;

        static UnicodeClassificationTable() {
            #region static initializer

            // One entry per UTF-16 code unit, so indexing with any char is always in range.
            // Entries left at zero are filled with HighANSI by the final loop, so every code unit
            // ends up classified.
            table = new UnicodeClassification[65536];
            // U+0000..007F - ASCII
            Set(0x0000, 0x007F, UnicodeClassification.ASCII);
            // U+0080..009F - unused
            // U+00A0..00FF - High ANSI (base)
            Set(0x00A0, 0x00FF, UnicodeClassification.HighANSI);
            // High ANSI, or East Asian with an East Asian hint
            Override(0x00A1, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // These single code points and small ranges overwrite the HighANSI base set just
            // above. Override must run after that Set, or the base value would replace them.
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
            // Accented Latin letters, East Asian only with an East Asian hint and Chinese language
            Override(0x00E0, 0x00E1, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00E8, 0x00EA, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00EC, 0x00ED, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00F2, 0x00F3, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00F9, 0x00FA, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            Override(0x00FC, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            // U+0100..017F - Extended Latin-A
            Set(0x0100, 0x017F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312);
            // U+0180..024F - Extended Latin-B
            Set(0x0180, 0x024F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312);
            // U+0250..02AF - Extensions to IPA
            Set(0x0250, 0x02AF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312);
            // U+02B0..02FF - Spacing Modifier Letters, High ANSI_CHARSET base
            Set(0x02B0, 0x02FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+0300..036F - Diacritical Marks, High ANSI_CHARSET base
            Set(0x0300, 0x036F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+0370..03CF - Greek, High ANSI_CHARSET base
            Set(0x0370, 0x03CF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+0400..04FF - Cyrillic, High ANSI_CHARSET base
            Set(0x0400, 0x04FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+0590..07BF - Bidirectional scripts, complex scripts
            Set(0x0590, 0x05FF, UnicodeClassification.ASCII);
            // The bidirectional blocks are stored as ASCII. A right-to-left or complex-script run
            // is sent to the complex-script slot by the options in GetCharCategory, not by this
            // table.
            Set(0x0600, 0x06FF, UnicodeClassification.ASCII);
            Set(0x0700, 0x074F, UnicodeClassification.ASCII);
            Set(0x0750, 0x077F, UnicodeClassification.ASCII);
            Set(0x0780, 0x07BF, UnicodeClassification.ASCII);

            // U+1100..11FF - Korean, East Asian hint
            Set(0x1100, 0x11FF, UnicodeClassification.EastAsian);
            // U+1E00..1EFF - High ANSI ⊗ EA (depends on EASTASIA/WESTERN script detection)
            Set(0x1E00, 0x1EFF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH);
            // U+1F00..1FFF - High ANSI
            Set(0x1F00, 0x1FFF, UnicodeClassification.HighANSI);
            // U+2000..206F - Punctuations, High ANSI_CHARSET base
            Set(0x2000, 0x206F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2070..209F - Sup/sub scripts, High ANSI_CHARSET base
            Set(0x2070, 0x209F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+20A0..20CF - Currency symbols, High ANSI_CHARSET base
            Set(0x20A0, 0x20CF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+20D0..20FF - Diacritical Marks for Symbols, High ANSI_CHARSET base
            Set(0x20D0, 0x20FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2100..214F - Letter-like Symbols, High ANSI_CHARSET base
            Set(0x2100, 0x214F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2150..218F - Number Forms, High ANSI_CHARSET base
            Set(0x2150, 0x218F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2190..21FF - Arrows, High ANSI_CHARSET base
            Set(0x2190, 0x21FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2200..22FF - Mathematical Operators, High ANSI_CHARSET base
            Set(0x2200, 0x22FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2300..23FF - Miscellaneous Technical, High ANSI_CHARSET base
            Set(0x2300, 0x23FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2400..243F - Control Pictures, High ANSI_CHARSET base
            Set(0x2400, 0x243F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2440..245F - OCR, High ANSI_CHARSET base
            Set(0x2440, 0x245F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2460..24FF - Enclosed Alphanumerics, High ANSI_CHARSET base
            Set(0x2460, 0x24FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2500..257F - Box Drawing, High ANSI_CHARSET base
            Set(0x2500, 0x257F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2580..259F - Block Elements, High ANSI_CHARSET base
            Set(0x2580, 0x259F, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+25A0..25FF - Geometric Shapes, High ANSI_CHARSET base
            Set(0x25A0, 0x25FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2600..26FF - Miscellaneous Symbols, High ANSI_CHARSET base
            Set(0x2600, 0x26FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2700..27BF - Dingbats, High ANSI_CHARSET base
            Set(0x2700, 0x27BF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+2E80..2EFF - CJK Radicals Supplement, East Asian
            Set(0x2E80, 0x2EFF, UnicodeClassification.EastAsian);
            // U+2F00..2FDF - Kangxi Radicals, East Asian
            Set(0x2F00, 0x2FDF, UnicodeClassification.EastAsian);
            // U+2FF0..2FFF - Ideographic Description Characters, East Asian
            Set(0x2FF0, 0x2FFF, UnicodeClassification.EastAsian);
            // U+3000..303F - CJK Symbols and Punctuation, East Asian
            Set(0x3000, 0x303F, UnicodeClassification.EastAsian);
            // U+3040..309F - Hiragana, East Asian
            Set(0x3040, 0x309F, UnicodeClassification.EastAsian);
            // U+30A0..30FF - Katakana, East Asian
            Set(0x30A0, 0x30FF, UnicodeClassification.EastAsian);
            // U+3100..312F - Bopomofo, East Asian
            Set(0x3100, 0x312F, UnicodeClassification.EastAsian);
            // U+3130..318F - Hangul Compatibility Jamo, East Asian
            Set(0x3130, 0x318F, UnicodeClassification.EastAsian);
            // U+3190..319F - Kanbun, East Asian
            Set(0x3190, 0x319F, UnicodeClassification.EastAsian);
            // U+3200..32FF - Enclosed CJK Letters and Months, East Asian
            Set(0x3200, 0x32FF, UnicodeClassification.EastAsian);
            // U+3300..33FF - CJK Compatibility, East Asian
            Set(0x3300, 0x33FF, UnicodeClassification.EastAsian);
            // U+3400..4DBF - CJK Unified Ideographs Extension A, East Asian
            Set(0x3400, 0x4DBF, UnicodeClassification.EastAsian);
            // U+4E00..9FAF - CJK Unified Ideographs, East Asian
            Set(0x4E00, 0x9FAF, UnicodeClassification.EastAsian);
            // U+A000..A4CF - Yi, East Asian
            Set(0xA000, 0xA48F, UnicodeClassification.EastAsian);
            // The Yi range is written as two Set calls that together cover U+A000..A4CF. The
            // result is the same as one call.
            Set(0xA490, 0xA4CF, UnicodeClassification.EastAsian);
            // U+AC00..D7AF - Korean Hangul, East Asian
            Set(0xAC00, 0xD7AF, UnicodeClassification.EastAsian);
            // U+D800..DBFF - Surrogate High, East Asian
            Set(0xD800, 0xDBFF, UnicodeClassification.EastAsian);
            // U+DC00..DFFF - Surrogate Low, East Asian
            Set(0xDC00, 0xDFFF, UnicodeClassification.EastAsian);
            // U+E000..F8FF - Private Use Area, High ANSI_CHARSET base
            Set(0xE000, 0xF8FF, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+F900..FAFF - CJK Compatibility Ideographs, East Asian
            Set(0xF900, 0xFAFF, UnicodeClassification.EastAsian);
            // U+FB00..FB4F - Alphabetic Presentation Forms (FB1D..FB4F are Hebrew)
            Set(0xFB00, 0xFB1C, UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia);
            // U+FB1D..FB4F is stored as ASCII, like the other bidirectional ranges, while
            // U+FB00..FB1C stays conditional High ANSI.
            Set(0xFB1D, 0xFB4F, UnicodeClassification.ASCII);
            // U+FB50..FDFF - Arabic presentation
            Set(0xFB50, 0xFDFF, UnicodeClassification.ASCII);
            // U+FE30..FE4F - CJK Compatibility Forms
            Set(0xFE30, 0xFE4F, UnicodeClassification.EastAsian);
            // U+FE50..FE6F - Small Form Variants, East Asian
            Set(0xFE50, 0xFE6F, UnicodeClassification.EastAsian);
            // U+FE70..FEFE - Arabic presentation
            Set(0xFE70, 0xFEFE, UnicodeClassification.ASCII);
            // U+FF00..FF60, FFE0..FFEF - Fullwidth, East Asian
            Set(0xFF00, 0xFFEF, UnicodeClassification.EastAsian);


            // All remaining code points are considered to be High ANSI
            for (int i = 0; i < table.Length; ++i) {
                // Zero is treated as "not yet set", so this fill depends on the enum having no
                // assigned member equal to zero. Any range never touched by Set or Override, such
                // as U+0080..009F, ends up HighANSI.
                if (table[i] == 0) {
                    table[i] = UnicodeClassification.HighANSI;
                }
            }
            #endregion
        }
        /// <summary>
        /// Resolves the classification with a single hint flag. All three conditional kinds go East
        /// Asian whenever the hint is set, so the Chinese-language and Big5/GB2312 conditions are
        /// not checked here, unlike in GetCharCategory.
        /// </summary>
        public static bool IsEastAsianChar(char c, bool isEastAsiaHint) {
            switch (table[c]) {
                case UnicodeClassification.EastAsian:
                    return true;
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia:
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH:
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312:
                    return isEastAsiaHint;
            }
            return false;
        }
        /// <summary>
        /// Order matters. First the conditional kinds collapse to EastAsian or HighANSI. A resolved
        /// East Asian char with the hint set then wins over the complex-script and right-to-left
        /// flags. Otherwise either of those flags sends any character to the complex-script slot,
        /// ASCII included. Example: U+00E0 with HintEastAsia only resolves to HighANSI, so the
        /// result is HAnsi, or ComplexScript if RightToLeft is set.
        /// </summary>
        public static CharCategory GetCharCategory(char c, CharCategoryOptions options) {
            var uc = table[c];
            switch (uc) {
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsia:
                    uc = ((options & CharCategoryOptions.HintEastAsia) != 0) ? UnicodeClassification.EastAsian : UnicodeClassification.HighANSI;
                    break;
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZH:
                    uc = ((options & CharCategoryOptions.HintEastAsia) != 0 && (options & CharCategoryOptions.EastAsiaLangZH) != 0) ? UnicodeClassification.EastAsian : UnicodeClassification.HighANSI;
                    break;
                case UnicodeClassification.HighANSIOrEastAsianIfHintEastAsiaAndEastAsiaLangZHOrEastAsianCharSetIsBig5OrGB2312:
                    // The hint is required, plus either the Chinese language flag or a Big5/GB2312
                    // charset. Example: HintEastAsia | EastAsianCharSetIsBig5OrGB2312 makes U+0101
                    // East Asian.
                    uc = ((options & CharCategoryOptions.HintEastAsia) != 0 && (options & (CharCategoryOptions.EastAsiaLangZH | CharCategoryOptions.EastAsianCharSetIsBig5OrGB2312)) != 0) ? UnicodeClassification.EastAsian : UnicodeClassification.HighANSI;
                    break;
            }
            // Plain EastAsian table entries without the hint fall through. They still return
            // EastAsian below, unless a complex-script or right-to-left flag is set.
            if (uc == UnicodeClassification.EastAsian && (options & CharCategoryOptions.HintEastAsia) != 0)
                return CharCategory.EastAsian;
            if ((options & (CharCategoryOptions.ComplexScript | CharCategoryOptions.RightToLeft)) != 0)
                return CharCategory.ComplexScript;
            switch (uc) {
                case UnicodeClassification.EastAsian:
                    return CharCategory.EastAsian;
                case UnicodeClassification.HighANSI:
                    return CharCategory.HAnsi;
                case UnicodeClassification.ASCII:
                    return CharCategory.Ascii;
            }
            // Only reached for values not listed above. The conditional kinds are already resolved
            // by this point.
            return CharCategory.HAnsi;
        }
        /// <summary>
        /// Inclusive on both ends. Callers must keep start and end within 0..0xFFFF.
        /// </summary>
        private static void Set(int start, int end, UnicodeClassification value) {
            for (int i = start; i <= end; ++i)
                table[i] = value;
        }
        private static void Override(int codePoint, UnicodeClassification value) {
            Override(codePoint, codePoint, value);
        }
        /// <summary>
        /// Same loop as Set. The separate name marks writes that must come after a base Set on the
        /// same range.
        /// </summary>
        private static void Override(int start, int end, UnicodeClassification value) {
            for (int i = start; i <= end; ++i)
                table[i] = value;
        }
    }
}
