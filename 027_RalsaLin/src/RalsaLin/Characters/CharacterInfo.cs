/*
 * Loads bidirectional class and bracket-pairing data from a UnicodeData.txt file packed in a zip
 * embedded in the assembly, then answers per-character queries. The static constructor reads each
 * line once, puts the code point into the set for its bidi class and records opening and closing
 * punctuation, pairing each closer with the most recent opener read before it. Query methods turn
 * a string or StringBuilder position into a code point, joining surrogate halves, and test set
 * membership. RtlHelpers builds on DetermineBidiClass to reverse right-to-left runs in place, and
 * Correct strips direction marks around Arabic glyph conversion.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using External.Zip;

namespace RalsaLin.Characters
{
    internal static class CharacterInfo
    {
        #region UnicodeData.txt

        /// <summary>
        /// One set of code points per bidi class; each is filled only by the static constructor,
        /// and a code point lands in whichever set its line names.
        /// </summary>
        static readonly HashSet<int> LeftToRights = new HashSet<int>();
        static readonly HashSet<int> RightToLefts = new HashSet<int>();
        static readonly HashSet<int> ArabicLetters = new HashSet<int>();
        static readonly HashSet<int> EuropeanNumbers = new HashSet<int>();
        static readonly HashSet<int> EuropeanSeparators = new HashSet<int>();
        static readonly HashSet<int> EuropeanTerminators = new HashSet<int>();
        static readonly HashSet<int> ArabicNumbers = new HashSet<int>();
        static readonly HashSet<int> CommonSeparators = new HashSet<int>();
        static readonly HashSet<int> NonspacingMarks = new HashSet<int>();
        static readonly HashSet<int> BoundaryNeutrals = new HashSet<int>();
        static readonly HashSet<int> ParagraphSeparators = new HashSet<int>();
        static readonly HashSet<int> SegmentSeparators = new HashSet<int>();
        static readonly HashSet<int> WhiteSpaces = new HashSet<int>();
        static readonly HashSet<int> OtherNeutrals = new HashSet<int>();
        static readonly HashSet<int> LeftToRightEmbedding = new HashSet<int>();
        static readonly HashSet<int> LeftToRightOverride = new HashSet<int>();
        static readonly HashSet<int> RightToLeftEmbedding = new HashSet<int>();
        static readonly HashSet<int> RightToLeftOverride = new HashSet<int>();
        static readonly HashSet<int> PopDirectionalFormat = new HashSet<int>();
        static readonly HashSet<int> LeftToRightIsolate = new HashSet<int>();
        static readonly HashSet<int> RightToLeftIsolate = new HashSet<int>();
        static readonly HashSet<int> FirstStrongIsolate = new HashSet<int>();
        static readonly HashSet<int> PopDirectionalIsolate = new HashSet<int>();

        /// <summary>
        /// Maps the bidi class abbreviation in the data file's third field to its set. These sets
        /// must be declared above, because static initializers run in textual order and a set
        /// declared later would still be null here. A line whose class is not a key throws
        /// KeyNotFoundException during static construction, leaving the whole class unusable with a
        /// TypeInitializationException.
        /// </summary>
        static readonly IDictionary<string, HashSet<int>> NameToSetMapping = new Dictionary<string, HashSet<int>> 
        {
            {"L", LeftToRights},
            {"R", RightToLefts},
            {"AL", ArabicLetters},
            {"EN", EuropeanNumbers},
            {"ES", EuropeanSeparators},
            {"ET", EuropeanTerminators},
            {"AN", ArabicNumbers},
            {"CS", CommonSeparators},
            {"NSM", NonspacingMarks},
            {"BN", BoundaryNeutrals},
            {"B", ParagraphSeparators},
            {"S", SegmentSeparators},
            {"WS", WhiteSpaces},
            {"ON", OtherNeutrals},                                
            {"LRE", LeftToRightEmbedding},
            {"LRO", LeftToRightOverride},
            {"RLE", RightToLeftEmbedding},
            {"RLO", RightToLeftOverride},
            {"PDF", PopDirectionalFormat},
            {"LRI", LeftToRightIsolate},
            {"RLI", RightToLeftIsolate},
            {"FSI", FirstStrongIsolate},
            {"PDI", PopDirectionalIsolate},            
        };

        /// <summary>
        /// HashSet does not override equality, so these keys match by reference, which is why the
        /// same set instances as in NameToSetMapping are used.
        /// </summary>
        static readonly IDictionary<HashSet<int>, BidiClass> SetToEnumMapping = new Dictionary<HashSet<int>, BidiClass>
        {
            {LeftToRights, BidiClass.LeftToRight},
            {RightToLefts, BidiClass.RightToLeft},
            {ArabicLetters, BidiClass.ArabicLetter},
            {EuropeanNumbers, BidiClass.EuropeanNumber},
            {EuropeanSeparators, BidiClass.EuropeanSeparator},
            {EuropeanTerminators, BidiClass.EuropeanTerminator},
            {ArabicNumbers, BidiClass.ArabicNumber},
            {CommonSeparators, BidiClass.CommonSeparator},
            {NonspacingMarks, BidiClass.NonspacingMark},
            {BoundaryNeutrals, BidiClass.BoundaryNeutral},
            {ParagraphSeparators, BidiClass.ParagraphSeparator},
            {SegmentSeparators, BidiClass.SegmentSeparator},
            {WhiteSpaces, BidiClass.WhiteSpace},
            {OtherNeutrals, BidiClass.OtherNeutral},
            {LeftToRightEmbedding, BidiClass.LeftToRightEmbedding},
            {LeftToRightOverride, BidiClass.LeftToRightOverride},
            {RightToLeftEmbedding, BidiClass.RightToLeftEmbedding},
            {RightToLeftOverride, BidiClass.RightToLeftOverride},
            {PopDirectionalFormat, BidiClass.PopDirectionalFormat},
            {LeftToRightIsolate, BidiClass.LeftToRightIsolate},
            {RightToLeftIsolate, BidiClass.RightToLeftIsolate},
            {FirstStrongIsolate, BidiClass.FirstStrongIsolate},
            {PopDirectionalIsolate, BidiClass.PopDirectionalIsolate},
        };

        static CharacterInfo()
        {
            using (var unicodeZipStream = typeof(CharacterInfo).Assembly.GetManifestResourceStream("RalsaLin.Characters.Resources.UnicodeData.zip"))
            {
                using (var reader = new DotNetZipReader(unicodeZipStream))
                {
                    using (var entityStream = reader.GetEntry("UnicodeData.txt"))
                    {
                        using (var sr = new StreamReader(entityStream))
                        {
                            string str;
                            // Holds the last opening punctuation read so far, or -1 before any. A
                            // closer read while it is still -1 is mapped to -1.
                            int currentStartPunctuation = -1;

                            while ((str = sr.ReadLine()) != null)
                            {
                                var splits = str.Split(';');
                                // The first field is a hexadecimal code point; a malformed value
                                // throws and aborts static construction.
                                var unicodePoint = int.Parse(splits[0], NumberStyles.HexNumber);

                                NameToSetMapping[splits[2]].Add(unicodePoint);

                                // The second field is taken as the general category. Ps and Pi
                                // count as openers and Pe and Pf as closers, so pairing depends on
                                // the file listing each closer after its opener.
                                if (splits[1] == "Ps" || splits[1] == "Pi")
                                {
                                    currentStartPunctuation = unicodePoint;
                                    PunctuationStarts.Add(unicodePoint);
                                }
                                else if (splits[1] == "Pe" || splits[1] == "Pf")
                                {
                                    PunctuationEndToStartMap[unicodePoint] = currentStartPunctuation;
                                    PunctuationEnds.Add(unicodePoint);
                                }
                            }
                        }
                    }
                }
            }

            // Add math deliminations
            PunctuationStarts.Add('<');
            // Added after the file is read, so the '>' to '<' pairing replaces any entry the file
            // produced for '>'.
            PunctuationEnds.Add('>');
            PunctuationEndToStartMap['>'] = '<';
        }

        /// <summary>
        /// True for characters of class R or AL.
        /// </summary>
        public static bool IsRtlStrong(string str, int position)
        {
            return IsArabicRtlStrong(str, position) || IsNonArabicRtlStrong(str, position);
        }

        /// <summary>
        /// Same test as the string overload, for a code point that is already decoded.
        /// </summary>
        public static bool IsRtlStrong(int codepoint)
        {
            return ArabicLetters.Contains(codepoint) ||
                   RightToLefts.Contains(codepoint);
        }

        public static bool IsNonArabicRtlStrong(string str, int position)
        {
            int unicodePoint = GetUnicodePoint(str, position);
            return RightToLefts.Contains(unicodePoint);
        }

        public static bool IsArabicRtlStrong(string str, int position)
        {
            int unicodePoint = GetUnicodePoint(str, position);
            return ArabicLetters.Contains(unicodePoint);
        }

        public static bool IsNonSpacingMark(string str, int position)
        {
            int unicodePoint = GetUnicodePoint(str, position);
            return NonspacingMarks.Contains(unicodePoint);
        }

        /// <summary>
        /// Scans the sets one at a time; a code point found in no set, such as one absent from the
        /// data file, is reported as OtherNeutral.
        /// </summary>
        public static BidiClass DetermineBidiClass(string str, int position)
        {
            int unicodePoint = GetUnicodePoint(str, position);

            foreach (var kvp in SetToEnumMapping)
            {
                if (kvp.Key.Contains(unicodePoint))
                {
                    return kvp.Value;
                }
            }

            return BidiClass.OtherNeutral;
        }
        
        /// <summary>
        /// Both halves of a surrogate pair give the same code point. For example, U+1F600 stored as
        /// D83D DE00 yields 0x1F600 at positions 0 and 1. A high surrogate at the end of the string
        /// throws IndexOutOfRangeException, and an unpaired neighbour makes ConvertToUtf32 throw. A
        /// low surrogate at position 0 is returned as its own value.
        /// </summary>
        private static int GetUnicodePoint(string str, int position)
        {
            char chr = str[position];
            if (char.IsHighSurrogate(chr))
                return char.ConvertToUtf32(chr, str[position + 1]);
            else if (char.IsLowSurrogate(chr) && position > 0)
                return char.ConvertToUtf32(str[position - 1], chr);
            return chr;
        }

        public static bool IsRtlStrong(StringBuilder str, int position)
        {
            return IsArabicRtlStrong(str, position) || IsNonArabicRtlStrong(str, position);
        }

        public static bool IsNonArabicRtlStrong(StringBuilder str, int position)
        {
            int unicodePoint = GetUnicodePoint(str, position);
            return RightToLefts.Contains(unicodePoint);
        }

        public static bool IsArabicRtlStrong(StringBuilder str, int position)
        {
            int unicodePoint = GetUnicodePoint(str, position);
            return ArabicLetters.Contains(unicodePoint);
        }

        public static bool IsNonSpacingMark(StringBuilder str, int position)
        {
            int unicodePoint = GetUnicodePoint(str, position);
            return NonspacingMarks.Contains(unicodePoint);
        }

        /// <summary>
        /// Mirrors the string overload so callers holding a StringBuilder need not build a string
        /// first.
        /// </summary>
        public static BidiClass DetermineBidiClass(StringBuilder str, int position)
        {
            int unicodePoint = GetUnicodePoint(str, position);

            foreach (var kvp in SetToEnumMapping)
            {
                if (kvp.Key.Contains(unicodePoint))
                {
                    return kvp.Value;
                }
            }

            return BidiClass.OtherNeutral;
        }

        /// <summary>
        /// Same surrogate handling and edge cases as the string overload.
        /// </summary>
        private static int GetUnicodePoint(StringBuilder str, int position)
        {
            char chr = str[position];
            if (char.IsHighSurrogate(chr))
                return char.ConvertToUtf32(chr, str[position + 1]);
            else if (char.IsLowSurrogate(chr) && position > 0)
                return char.ConvertToUtf32(str[position - 1], chr);
            return chr;
        }

        #endregion

        #region Punctuation

        /// <summary>
        /// Filled in the static constructor body, which runs after all static field initializers,
        /// so declaring these below it is fine.
        /// </summary>
        static readonly HashSet<int> PunctuationStarts = new HashSet<int>();
        static readonly HashSet<int> PunctuationEnds = new HashSet<int>();
        static readonly Dictionary<int, int> PunctuationEndToStartMap = new Dictionary<int, int>();

        public static bool IsPunctuationStart(char ch)
        {
            return PunctuationStarts.Contains(ch);
        }

        public static bool IsPunctuationEnd(char ch)
        {
            return PunctuationEnds.Contains(ch);
        }

        /// <summary>
        /// Throws KeyNotFoundException for a character never recorded as a closer, so callers
        /// should check IsPunctuationEnd first. Only characters that fit in a char can be looked
        /// up.
        /// </summary>
        public static char GetMatchingPunctuationStart(char puntuationEnd)
        {
            return (char)PunctuationEndToStartMap[puntuationEnd];
        }

        #endregion
    }

    internal class RtlHelpers
    {
        /// <summary>
        /// Walks backwards and copies a low surrogate together with the high surrogate before it,
        /// so each pair keeps its order. For example, "a", U+1F600, "b" becomes "b", U+1F600, "a".
        /// A low surrogate at index 0 makes s[i - 1] throw.
        /// </summary>
        public static string Reverse(string s)
        {
            StringBuilder sb = new StringBuilder();

            for (int i = s.Length - 1; i >= 0; i--)
            {
                /*
                 * Say, you wanted to reverse a string with surrogate pairs.
                 * if you reverse it, each element of a pair is swapped.
                 * We restore each pair by adding s[i-1] after s[i] if s[i] is a low 
                 * surrogate.
                 */
                if (char.IsLowSurrogate(s[i]))
                {
                    sb.Append(s[i - 1]).Append(s[i]);
                    --i;
                }
                else
                {
                    sb.Append(s[i]);
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Reverses each right-to-left run where it stands and copies everything else unchanged, so
        /// the runs and the surrounding text keep their relative order. A run starts at an R or AL
        /// character and may continue through NSM and BN characters. For example, "ab", then two
        /// Hebrew letters X Y, then "c" becomes "ab", Y X, "c". A mark that comes before any run
        /// starts is copied as is.
        /// </summary>
        public static string ReverseRtlRuns(string text)
        {
            StringBuilder result = new StringBuilder();
            int candidateRtlStart = -1;
            int i;

            for (i = 0; i < text.Length; i++)
            {
                var charClass = CharacterInfo.DetermineBidiClass(text, i);

                if ((charClass == BidiClass.RightToLeft || charClass == BidiClass.ArabicLetter) ||
                    (candidateRtlStart != -1 && (charClass == BidiClass.NonspacingMark || charClass == BidiClass.BoundaryNeutral)))
                {
                    // A character that continues an open run is not appended here; it is picked up
                    // later by the Substring that flushes the run.
                    if (candidateRtlStart == -1)
                    {
                        candidateRtlStart = i;
                        continue;
                    }
                }
                else
                {
                    if (candidateRtlStart != -1)
                    {
                        // The first character outside the run closes it, so the run is emitted
                        // reversed before that character is copied.
                        result.Append(Reverse(text.Substring(candidateRtlStart, i - candidateRtlStart)));
                        candidateRtlStart = -1;
                    
                    }
                    result.Append(text[i]);
                }
            }

            // A run that reaches the end of the text has no closing character, so it is flushed
            // here.
            if (candidateRtlStart != -1)
            {
                result.Append(Reverse(text.Substring(candidateRtlStart)));
            }

            return result.ToString();
        }

        public static string Correct(string text)
        {
            // Direction marks are removed before glyph conversion so they cannot sit between
            // letters that need joining; the zero width non-joiner stays until after conversion
            // so it still keeps its neighbours apart.
            text = text.Replace("\u200e", "").Replace("\u200f", "");
            text = ArabicGlyphConverter.ConvertToArabicGlyphs(text);
            text = RemoveInvisibleCharacters(text);
            return text;
        }

        /// <summary>
        /// Removes the left-to-right mark, right-to-left mark and zero width non-joiner. Correct
        /// calls it as its last step, after glyph conversion, but it can also be used on its own.
        /// </summary>
        public static string RemoveInvisibleCharacters(string text)
        {
            return text.Replace("\u200e", "").Replace("\u200f", "").Replace("\u200c", "");
        }
    }

}
