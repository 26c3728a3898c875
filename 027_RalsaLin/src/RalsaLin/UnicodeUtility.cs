using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;

namespace RalsaLin
{
    /// <summary>
    /// Surrogate-pair helpers working on UTF-16 code units and Unicode scalar values.
    /// </summary>
    internal abstract class UnicodeUtility
    {
        // Any line break (used by the PDF form and annotation appearances).
        internal static readonly System.Text.RegularExpressions.Regex NewLineRegex = new System.Text.RegularExpressions.Regex("\r\n|\n|\r");

        /// <summary>
        /// Reads the code point starting at <paramref name="index"/>, combining a well-formed
        /// high-low surrogate pair into a single scalar value.
        /// </summary>
        /// <remarks>
        /// A lone surrogate is returned as is and <paramref name="isValid"/> is set to false.
        /// </remarks>
        public static int GetCodePoint(string input, int index, out int utf16SequenceLength, out bool isValid)
        {
            uint u0 = input[index];
            utf16SequenceLength = 1;

            // The uint subtraction wraps values below 0xD800 to large numbers, so one compare
            // tests the whole surrogate range 0xD800-0xDFFF.
            if ((u0 - 0xD800) <= (0xDFFF - 0xD800))
            {
                if (u0 > 0xDBFF)
                {
                    // this is a low surrogate without a preceding high surrogate
                    isValid = false;
                    return (int)u0;
                }

                // index is a copy, so moving it does not change the caller's position. The caller
                // advances by utf16SequenceLength.
                index++;
                if (index >= input.Length)
                {
                    // this is a high surrogate at the end of the string
                    isValid = false;
                    return (int)u0;
                }

                uint u1 = input[index];
                if ((u1 - 0xDC00) > (0xDFFF - 0xDC00))
                {
                    // this is a high surrogate that was followed by a non-low-surrogate
                    isValid = false;
                    return (int)u0;
                }

                // this is a well-formed high-low surrogate pair

                u0 = (u0 << 10) + u1 - ((0xD800 << 10) + 0xDC00 - (1 << 16));
                utf16SequenceLength = 2;
            }

            isValid = true;
            return (int)u0;
        }

        /// <summary>
        /// Reads the code point ending just before <paramref name="index"/>, combining a well-formed
        /// high-low surrogate pair into a single scalar value.
        /// </summary>
        /// <remarks>
        /// A lone surrogate is returned as is and <paramref name="isValid"/> is set to false.
        /// </remarks>
        public static int GetLastCodePoint(string input, int index, out int utf16SequenceLength, out bool isValid)
        {
            // index is the exclusive end, so the char read is the one at index - 1, and index must
            // be at least 1.
            uint u0 = input[index - 1];
            utf16SequenceLength = 1;

            if ((u0 - 0xD800) <= (0xDFFF - 0xD800))
            {
                if ((u0 - 0xDC00) > (0xDFFF - 0xDC00))
                {
                    // this is a high surrogate without a following low surrogate
                    isValid = false;
                    return (int)u0;
                }

                // Steps back from the exclusive end to the char before the low surrogate at index
                // - 1.
                index -= 2;
                if (index < 0)
                {
                    // this is a low surrogate at the beginning of the string
                    isValid = false;
                    return (int)u0;
                }

                uint u1 = input[index];
                if ((u1 - 0xD800) > (0xDBFF - 0xD800))
                {
                    // this is a low surrogate that was preceded by a non-high-surrogate
                    isValid = false;
                    return (int)u0;
                }

                // this is a well-formed high-low surrogate pair

                u0 = (u1 << 10) + u0 - ((0xD800 << 10) + 0xDC00 - (1 << 16));
                utf16SequenceLength = 2;
            }

            isValid = true;
            return (int)u0;
        }

        // returns true if the given scalar is represented by a single UTF-16 code unit, false if the scalar requires two UTF-16 code units
        public static bool IsBmp(int value) => value <= char.MaxValue;

        /// <summary>
        /// value must be above 0xFFFF, because a BMP value wraps the subtraction. For 0x1F600,
        /// scalar is 0xF600, high is 0xD83D and low is 0xDE00.
        /// </summary>
        public static void GetSurrogates(int value, out char highSurrogateCodePoint, out char lowSurrogateCodePoint)
        {
            uint scalar = (uint)value - (1 << 16);
            highSurrogateCodePoint = (char)((scalar >> 10) + 0xD800);
            lowSurrogateCodePoint = (char)((scalar & 0x3FF) + 0xDC00);
        }

        /// <summary>
        /// U+FFFD, which stands in for undecodable or invalid input.
        /// </summary>
        public const char ReplacementChar = '�';
    }
}
