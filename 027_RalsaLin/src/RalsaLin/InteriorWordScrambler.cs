/*
 * Randomly shuffles the interior letters of words while keeping each word's first and last letters
 * in place. Words are runs of letters separated by any non-letter character.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Text;

namespace RalsaLin
{
    internal sealed class InteriorWordScrambler
    {
        /// <summary>
        /// This is the chance, from 0 to 1, that a given word is shuffled; 1 or more always
        /// shuffles and 0 or less never does.
        /// </summary>
        private readonly double wordPercent;
        private readonly int letterStep;
        private readonly Random random = new();
        private readonly StringBuilder buffer = new();

        public InteriorWordScrambler(double wordPercent, int letterStep)
        {
            this.wordPercent = wordPercent;
            this.letterStep = letterStep;
        }

        [SuppressMessage("カプセル化", "CA1822:メンバーを static に設定します", Justification = "<保留中>")]
        public string Scramble(string text)
        {
            // Edits a copy of text in the shared buffer and clears the buffer at the end, so one
            // instance can be reused, but not from two threads at once.
            this.buffer.Append(text);
            var firstIndex = 0;
            int lastIndex;
            for (var i = 0; i < text.Length; i++)
            {
                if (!char.IsLetter(text, i))
                {
                    lastIndex = i - 1;
                    // For "hello world", the space at index 5 gives firstIndex 1 and lastIndex 3,
                    // so "ell" may be shuffled. Three-letter words give 1 < 1 and are never
                    // touched.
                    if (++firstIndex < --lastIndex)
                    {
                        this.Shuffle(firstIndex, lastIndex);
                    }
                    firstIndex = i + 1;
                }
            }
            lastIndex = text.Length - 1;
            // Handles the final word, which has no trailing non-letter. For "hello world", indices
            // 7 to 9 ("orl") are shuffled.
            if (++firstIndex < --lastIndex)
            {
                this.Shuffle(firstIndex, lastIndex);
            }
            text = this.buffer.ToString();
            this.buffer.Length = 0;
            return text;
        }

        [SuppressMessage("パフォーマンス", "CA1822:メンバーを static に設定します", Justification = "<保留中>")]
        private void Shuffle(int startIndex, int endIndex)
        {
            // Each word decides independently whether to shuffle, with one random draw.
            if (this.random.NextDouble() >= this.wordPercent)
            {
                return;
            }
            // Walks down from the end as in Fisher–Yates. Next's upper bound is exclusive, so j
            // can equal i and a letter may stay put. With letterStep 1 every position is drawn,
            // while larger steps draw only every letterStep-th position.
            var i = endIndex;
            while (i > startIndex)
            {
                var j = this.random.Next(startIndex, i + 1);
                var tmp = this.buffer[i];
                this.buffer[i] = this.buffer[j];
                this.buffer[j] = tmp;
                i -= this.letterStep;
            }
        }
    }
}
