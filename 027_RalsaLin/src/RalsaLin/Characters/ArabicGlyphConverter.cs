/*
 * Replaces Arabic letters with contextual presentation forms: each mapped letter becomes its
 * isolated, initial, medial or final form depending on whether its neighbours, skipping
 * non-spacing marks, can join to it, and lam followed by one of four alefs becomes a single
 * ligature. The static constructor fills the shared lookup tables once, and both conversion
 * methods only read them. The context-aware overload pads the text with the caller's neighbouring
 * characters, shapes it with the plain overload, then trims the padding off.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace RalsaLin.Characters
{
    static class ArabicGlyphConverter
    {
        /// <summary>
        /// Starts with one entry per base letter; the static constructor then adds each non-zero
        /// presentation form as another key for the same glyph, so already shaped text is
        /// recognised and reshaped from its context.
        /// </summary>
        static readonly IDictionary<char, ArabicGlyph> MappedGlyphs;
        /// <summary>
        /// Keyed by the first character shifted into the high 16 bits ORed with the second, e.g.
        /// lam U+0644 and alef U+0627 give 0x06440627; Initial and Medial are '\0' because a
        /// ligature has only isolated and final forms.
        /// </summary>
        static readonly IDictionary<int, ArabicCombinedGlyph> MappedCombinedGlyphs;
        /// <summary>
        /// Holds lam itself plus the isolated and final forms of the four ligatures, since Code is
        /// added and '\0' is skipped; the alefs stored in NextCode are not in this set.
        /// </summary>
        static readonly ICollection<char> AllCombinedGlyphForms;


        static ArabicGlyphConverter()
        {
            MappedGlyphs = new Dictionary<char, ArabicGlyph>()
            {
                {'ء', new ArabicGlyph('ء', 'ﺀ', '\0', '\0', '\0')},
                {'آ', new ArabicGlyph('آ', 'ﺁ', '\0', '\0', 'ﺂ')},
                {'أ', new ArabicGlyph('أ', 'ﺃ', '\0', '\0', 'ﺄ')},
                {'ؤ', new ArabicGlyph('ؤ', 'ﺅ', '\0', '\0', 'ﺆ')},
                {'إ', new ArabicGlyph('إ', 'ﺇ', '\0', '\0', 'ﺈ')},
                {'ئ', new ArabicGlyph('ئ', 'ﺉ', 'ﺋ', 'ﺌ', 'ﺊ')},
                {'ا', new ArabicGlyph('ا', 'ﺍ', '\0', '\0', 'ﺎ')},
                {'ب', new ArabicGlyph('ب', 'ﺏ', 'ﺑ', 'ﺒ', 'ﺐ')},
                {'ة', new ArabicGlyph('ة', 'ﺓ', '\0', '\0', 'ﺔ')},
                {'ت', new ArabicGlyph('ت', 'ﺕ', 'ﺗ', 'ﺘ', 'ﺖ')},
                {'ث', new ArabicGlyph('ث', 'ﺙ', 'ﺛ', 'ﺜ', 'ﺚ')},
                {'ج', new ArabicGlyph('ج', 'ﺝ', 'ﺟ', 'ﺠ', 'ﺞ')},
                {'ح', new ArabicGlyph('ح', 'ﺡ', 'ﺣ', 'ﺤ', 'ﺢ')},
                {'خ', new ArabicGlyph('خ', 'ﺥ', 'ﺧ', 'ﺨ', 'ﺦ')},
                {'د', new ArabicGlyph('د', 'ﺩ', '\0', '\0', 'ﺪ')},
                {'ذ', new ArabicGlyph('ذ', 'ﺫ', '\0', '\0', 'ﺬ')},
                {'ر', new ArabicGlyph('ر', 'ﺭ', '\0', '\0', 'ﺮ')},
                {'ز', new ArabicGlyph('ز', 'ﺯ', '\0', '\0', 'ﺰ')},
                {'س', new ArabicGlyph('س', 'ﺱ', 'ﺳ', 'ﺴ', 'ﺲ')},
                {'ش', new ArabicGlyph('ش', 'ﺵ', 'ﺷ', 'ﺸ', 'ﺶ')},
                {'ص', new ArabicGlyph('ص', 'ﺹ', 'ﺻ', 'ﺼ', 'ﺺ')},
                {'ض', new ArabicGlyph('ض', 'ﺽ', 'ﺿ', 'ﻀ', 'ﺾ')},
                {'ط', new ArabicGlyph('ط', 'ﻁ', 'ﻃ', 'ﻄ', 'ﻂ')},
                {'ظ', new ArabicGlyph('ظ', 'ﻅ', 'ﻇ', 'ﻈ', 'ﻆ')},
                {'ع', new ArabicGlyph('ع', 'ﻉ', 'ﻋ', 'ﻌ', 'ﻊ')},
                {'غ', new ArabicGlyph('غ', 'ﻍ', 'ﻏ', 'ﻐ', 'ﻎ')},
                {'ـ', new ArabicGlyph('ـ', 'ـ', '\0', '\0', '\0')},
                {'ف', new ArabicGlyph('ف', 'ﻑ', 'ﻓ', 'ﻔ', 'ﻒ')},
                {'ق', new ArabicGlyph('ق', 'ﻕ', 'ﻗ', 'ﻘ', 'ﻖ')},
                {'ك', new ArabicGlyph('ك', 'ﻙ', 'ﻛ', 'ﻜ', 'ﻚ')},
                {'ل', new ArabicGlyph('ل', 'ﻝ', 'ﻟ', 'ﻠ', 'ﻞ')},
                {'م', new ArabicGlyph('م', 'ﻡ', 'ﻣ', 'ﻤ', 'ﻢ')},
                {'ن', new ArabicGlyph('ن', 'ﻥ', 'ﻧ', 'ﻨ', 'ﻦ')},
                {'ه', new ArabicGlyph('ه', 'ﻩ', 'ﻫ', 'ﻬ', 'ﻪ')},
                {'و', new ArabicGlyph('و', 'ﻭ', '\0', '\0', 'ﻮ')},
                {'ى', new ArabicGlyph('ى', 'ﻯ', '\0', '\0', 'ﻰ')},
                {'ي', new ArabicGlyph('ي', 'ﻱ', 'ﻳ', 'ﻴ', 'ﻲ')},
                {'ٹ', new ArabicGlyph('ٹ', 'ﭦ', 'ﭨ', 'ﭩ', 'ﭧ')},
                {'ٺ', new ArabicGlyph('ٺ', 'ﭞ', 'ﭠ', 'ﭡ', 'ﭟ')},
                {'ٻ', new ArabicGlyph('ٻ', 'ﭒ', 'ﭔ', 'ﭕ', 'ﭓ')},
                {'پ', new ArabicGlyph('پ', 'ﭖ', 'ﭘ', 'ﭙ', 'ﭗ')},
                {'ٿ', new ArabicGlyph('ٿ', 'ﭢ', 'ﭤ', 'ﭥ', 'ﭣ')},
                {'ڀ', new ArabicGlyph('ڀ', 'ﭚ', 'ﭜ', 'ﭝ', 'ﭛ')},
                {'ڃ', new ArabicGlyph('ڃ', 'ﭶ', 'ﭸ', 'ﭹ', 'ﭷ')},
                {'ڄ', new ArabicGlyph('ڄ', 'ﭲ', 'ﭴ', 'ﭵ', 'ﭳ')},
                {'چ', new ArabicGlyph('چ', 'ﭺ', 'ﭼ', 'ﭽ', 'ﭻ')},
                {'ڇ', new ArabicGlyph('ڇ', 'ﭾ', 'ﮀ', 'ﮁ', 'ﭿ')},
                {'ڈ', new ArabicGlyph('ڈ', 'ﮈ', '\0', '\0', 'ﮉ')},
                {'ڌ', new ArabicGlyph('ڌ', 'ﮄ', '\0', '\0', 'ﮅ')},
                {'ڍ', new ArabicGlyph('ڍ', 'ﮂ', '\0', '\0', 'ﮃ')},
                {'ڎ', new ArabicGlyph('ڎ', 'ﮆ', '\0', '\0', 'ﮇ')},
                {'ڑ', new ArabicGlyph('ڑ', 'ﮌ', '\0', '\0', 'ﮍ')},
                {'ژ', new ArabicGlyph('ژ', 'ﮊ', '\0', '\0', 'ﮋ')},
                {'ڤ', new ArabicGlyph('ڤ', 'ﭪ', 'ﭬ', 'ﭭ', 'ﭫ')},
                {'ڥ', new ArabicGlyph('ڥ', 'ﭪ', 'ﭬ', 'ﭭ', 'ﭫ')},
                {'ڦ', new ArabicGlyph('ڦ', 'ﭮ', 'ﭰ', 'ﭱ', 'ﭯ')},
                {'ڨ', new ArabicGlyph('ڨ', 'ﻕ', 'ﻗ', 'ﻘ', 'ﻖ')},
                {'ک', new ArabicGlyph('ک', 'ﮎ', 'ﮐ', 'ﮑ', 'ﮏ')},
                {'ڭ', new ArabicGlyph('ڭ', 'ﯓ', 'ﯕ', 'ﯖ', 'ﯔ')},
                {'گ', new ArabicGlyph('گ', 'ﮒ', 'ﮔ', 'ﮕ', 'ﮓ')},
                {'ڱ', new ArabicGlyph('ڱ', 'ﮚ', 'ﮜ', 'ﮝ', 'ﮛ')},
                {'ڳ', new ArabicGlyph('ڳ', 'ﮖ', 'ﮘ', 'ﮙ', 'ﮗ')},
                {'ں', new ArabicGlyph('ں', 'ﮞ', '\0', '\0', 'ﮟ')},
                {'ڻ', new ArabicGlyph('ڻ', 'ﮠ', 'ﮢ', 'ﮣ', 'ﮡ')},
                {'ھ', new ArabicGlyph('ھ', 'ﮪ', 'ﮬ', 'ﮭ', 'ﮫ')},
                {'ۀ', new ArabicGlyph('ۀ', 'ﮤ', '\0', '\0', 'ﮥ')},
                {'ہ', new ArabicGlyph('ہ', 'ﮦ', 'ﮨ', 'ﮩ', 'ﮧ')},
                {'ۅ', new ArabicGlyph('ۅ', 'ﯠ', '\0', '\0', 'ﯡ')},
                {'ۆ', new ArabicGlyph('ۆ', 'ﯙ', '\0', '\0', 'ﯚ')},
                {'ۇ', new ArabicGlyph('ۇ', 'ﯗ', '\0', '\0', 'ﯘ')},
                {'ۈ', new ArabicGlyph('ۈ', 'ﯛ', '\0', '\0', 'ﯜ')},
                {'ۉ', new ArabicGlyph('ۉ', 'ﯢ', '\0', '\0', 'ﯣ')},
                {'ۋ', new ArabicGlyph('ۋ', 'ﯞ', '\0', '\0', 'ﯟ')},
                {'ی', new ArabicGlyph('ی', 'ﯼ', 'ﯾ', 'ﯿ', 'ﯽ')},
                {'ې', new ArabicGlyph('ې', 'ﯤ', 'ﯦ', 'ﯧ', 'ﯥ')},
                {'ے', new ArabicGlyph('ے', 'ﮮ', '\0', '\0', 'ﮯ')},
                {'ۓ', new ArabicGlyph('ۓ', 'ﮰ', '\0', '\0', 'ﮱ')},
            };
            MappedCombinedGlyphs = new Dictionary<int, ArabicCombinedGlyph>()
            {
                { ('ل' << 16) | 'آ', new ArabicCombinedGlyph('ل', 'آ', 'ﻵ', '\0', '\0', 'ﻶ')},
                { ('ل' << 16) | 'أ', new ArabicCombinedGlyph('ل', 'أ', 'ﻷ', '\0', '\0', 'ﻸ')},
                { ('ل' << 16) | 'إ', new ArabicCombinedGlyph('ل', 'إ', 'ﻹ', '\0', '\0', 'ﻺ')},
                { ('ل' << 16) | 'ا', new ArabicCombinedGlyph('ل', 'ا', 'ﻻ', '\0', '\0', 'ﻼ')}
            };
            AllCombinedGlyphForms = new HashSet<char>();
            // Iterates over a copy of Values because AddGlyph inserts into MappedGlyphs, and
            // changing a Dictionary while enumerating it throws InvalidOperationException. ڤ and ڥ
            // share forms, as do ڨ and ق, so whichever glyph is enumerated first keeps those keys.
            foreach (var glyph in new List<ArabicGlyph>(MappedGlyphs.Values))
            {
                AddGlyph(glyph.Initial, glyph);
                AddGlyph(glyph.Medial, glyph);
                AddGlyph(glyph.Isolated, glyph);
                AddGlyph(glyph.Final, glyph);
            }
            foreach (var combinedGlyph in new List<ArabicCombinedGlyph>(MappedCombinedGlyphs.Values))
            {
                AddCombinedGlyph(combinedGlyph.Code);
                AddCombinedGlyph(combinedGlyph.Medial);
                AddCombinedGlyph(combinedGlyph.Isolated);
                AddCombinedGlyph(combinedGlyph.Final);
            }
        }

        private static void AddGlyph(char ch, ArabicGlyph glyph)
        {
            // '\0' marks a missing form; existing keys, such as the tatweel whose isolated form
            // equals its own code, are never overwritten.
            if (ch == '\0' || MappedGlyphs.ContainsKey(ch)) return;
            MappedGlyphs[ch] = glyph;
        }

        private static void AddCombinedGlyph(char ch)
        {
            if (ch == '\0' || AllCombinedGlyphForms.Contains(ch)) return;
            AllCombinedGlyphForms.Add(ch);
        }

        /// <summary>
        /// Converts to arabic glyphs (with respect to the surrounding characters/glyphs context).
        /// </summary>
        /// <param name="text">Source text.</param>
        /// <param name="previousCharacter">Previous character before the text. Can be <see langword="null"/>.</param>
        /// <param name="followingCharacter">Following character after the text. Can be <see langword="null"/>.</param>
        /// <returns>Converted text (with Arabic glyphs).</returns>
        public static string ConvertToArabicGlyphs(string text, char? previousCharacter, char? followingCharacter)
        {
            char? q;
            // A lam or ligature form is not prepended, because lam before a leading alef would
            // fuse into one ligature and removing the first character afterwards would drop that
            // ligature instead of the padding.
            if (previousCharacter != null && !IsCombinedGlyph(previousCharacter.Value))
            {
                q = previousCharacter;
                // The padding is shaped too but only serves to give text[0] a joining or
                // non-joining neighbour; a null text with padding becomes just the padding, since
                // string concatenation treats null as empty.
                text = q.ToString() + text;
            }
            if (followingCharacter != null)
            {
                q = followingCharacter;
                text = text + q.ToString();
            }
            // Each ligature shortens the output by one character and every other character maps to
            // exactly one, so the padding stays at the two ends.
            var convertedText = ConvertToArabicGlyphs(text);
            if (previousCharacter != null && !IsCombinedGlyph(previousCharacter.Value))
            {
                convertedText = convertedText.Substring(1);
            }
            // The end is checked on the converted text, and a last character in the combined set
            // is kept: e.g. text "ل" with following 'ا' becomes the single isolated ligature ﻻ,
            // leaving no separate padding character to trim.
            if (followingCharacter != null && !IsCombinedGlyph(convertedText[convertedText.Length-1]))
            {
                convertedText = convertedText.Substring(0, convertedText.Length - 1);
            }
            return convertedText;
        }

        /// <summary>
        /// Checks if a character is a combined glyph.
        /// </summary>
        /// <param name="ch">The character.</param>
        /// <returns><see langword="true "/> if character is a combined glyph.</returns>
        private static bool IsCombinedGlyph(char ch)
        {
            return AllCombinedGlyphForms.Contains(ch);
        }

        /// <summary>
        /// Converts to arabic glyphs.
        /// </summary>
        /// <param name="text">Text to convert.</param>
        /// <returns>Converted text.</returns>
        /// <exception cref="System.ArgumentNullException"><paramref name="text"/> is <see langword="null"/>.</exception>
        public static string ConvertToArabicGlyphs(string text)
        {
            if (text == null) throw new ArgumentNullException("text");
            if (text == string.Empty) return text;
            int totalLength = text.Length;
            // The output is never longer than the input, since each character yields at most one.
            var sb = new StringBuilder(text.Length);
            for (int i = 0; i < totalLength; i++)
            {
                char c = text[i];
                ArabicGlyph glyph;
                // Characters outside the table, such as spaces, vowel marks and the ligature
                // forms, are copied unchanged.
                if (!MappedGlyphs.TryGetValue(c, out glyph))
                {
                    sb.Append(c);
                }
                else
                {
                    int prev = i - 1;
                    int next = i + 1;
                    // Scans back past characters that CharacterInfo.IsNonSpacingMark accepts, so a
                    // vowel sign between two letters does not break the join; prev ends at -1 when
                    // only marks precede.
                    for (; prev >= 0; prev--)
                    {
                        if (!CharacterInfo.IsNonSpacingMark(text, prev)) break;
                    }
                    char prevChar; {
                            if (prev >= 0)
                            {
                                ArabicGlyph g;
                                // The previous letter counts as joining only when it is mapped and
                                // has an initial form, so after alef, dal, reh, waw or the tatweel
                                // the current letter takes no medial or final form; prevChar keeps
                                // the raw character and is only compared with '\0'.
                                if (!MappedGlyphs.TryGetValue(prevChar = text[prev], out g) || g.Initial == '\0' || (g.Initial == '\0' && glyph.Medial == '\0'))
                                {
                                    prevChar = '\0';
                                }
                            }
                            else
                            {
                                prevChar = '\0';
                            }
                        }
                    // The forward scan skips marks the same way; next equals totalLength when only
                    // marks follow.
                    for (; next < totalLength; next++)
                    {
                        if (!CharacterInfo.IsNonSpacingMark(text, next)) break;
                    }
                    char nextChar; {
                            ArabicGlyph g;
                            // The next letter counts as joining when it has a medial or final form
                            // or is the tatweel; hamza ء, which has only an isolated form, does
                            // not.
                            if (next < totalLength && MappedGlyphs.TryGetValue(nextChar = text[next], out g) &&
                                (g.Medial != '\0' || g.Final != '\0' || nextChar == 'ـ'))
                            {
                            }
                            else
                            {
                                nextChar = '\0';
                            }
                            // An unmapped character accepted by CharacterInfo.IsArabicRtlStrong
                            // still makes the current letter join forward; '0' is only a non-zero
                            // marker, since nextChar is otherwise compared just with '\0' and the
                            // alefs.
                            if (next < totalLength && !MappedGlyphs.ContainsKey(text[next]) && CharacterInfo.IsArabicRtlStrong(text, next))
                            {
                                nextChar = '0';
                            }
                        }
                    char final;
                    ArabicCombinedGlyph combinedGlyph;
                    // Lam fuses only with one of the four base alefs found past any marks; a
                    // presentation-form alef such as ﺎ maps to the alef glyph, but nextChar holds
                    // ﺎ itself, so no ligature forms.
                    if (c == 'ل' && nextChar != '\0' && (nextChar == 'آ' || nextChar == 'أ' || nextChar == 'إ' || nextChar == 'ا')
                        && MappedCombinedGlyphs.TryGetValue((c << 16) | nextChar, out combinedGlyph))
                    {
                        // A joining previous letter selects the final ligature form, otherwise the
                        // isolated one; what follows the alef never changes the choice.
                        final = prevChar == '\0' ? combinedGlyph.Isolated : combinedGlyph.Final;
                        // Outputs any marks between lam and alef after the ligature, then steps
                        // over them and the alef so the alef is not output again.
                        sb.Append(final).Append(text, i + 1, next - i - 1);
                        i = next;
                        continue;
                    }
                    else if (prevChar != '\0' && nextChar != '\0' && glyph.Medial != '\0')
                    {
                        // medial form
                        final = glyph.Medial;
                    }
                    else if (prevChar != '\0' && glyph.Final != '\0')
                    {
                        // final form
                        final = glyph.Final;
                    }
                    else if (nextChar != '\0' && glyph.Initial != '\0')
                    {
                        // initial form
                        final = glyph.Initial;
                    }
                    else
                    {
                        // isolated form
                        final = glyph.Isolated;
                    }
                    // The checks above run in order, e.g. in "بب" the first ب has only a joining
                    // successor and gets initial ﺑ, while the second has only a joining
                    // predecessor and gets final ﺐ; in "اب" alef has no initial form, so it stays
                    // isolated ﺍ and the ب after it stays isolated ﺏ.
                    sb.Append(final);
                }
            }
            return sb.ToString();
        }
    }
}
