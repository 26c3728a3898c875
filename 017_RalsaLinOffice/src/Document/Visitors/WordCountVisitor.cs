/*
 * Counts words in a content range: Count runs the inherited traversal and returns the tally. Each
 * run's text, trimmed to the range in the first and last runs, is scanned for word-breaking
 * characters. previousWordContinues carries across adjacent runs so a word split between runs is
 * counted once; any non-inline element boundary or special character clears it. Each list
 * paragraph adds one to the count.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Document.Visitors
{
    internal class WordCountVisitor : ContentRangeVisitor
    {
        private int count;
        private bool previousWordContinues;
        private HashSet<char> WordBreakingCharacters = new HashSet<char>(new[]{
                '\t',
                '\n',
                '\u000B',
                '\u000C',
                '\r',
                ' ',
                '\xA0', // non-breaking space
                '\x85', // next-line
                '–', // en-dash
                '—' // em-dash
            });

        public WordCountVisitor(ContentRange contentRange)
            : base(contentRange)
        {
        }

        public int Count()
        {
            Visit();
            return count;
        }

        /// <summary>
        /// Entering or leaving a non-inline element such as a paragraph breaks continuation, so
        /// words never join across blocks.
        /// </summary>
        protected override void VisitElementStart(Element element)
        {
            if (element is Inline == false)
            {
                previousWordContinues = false;
            }
        }

        protected override void VisitElementEnd(Element element)
        {
            if (element is Inline == false)
            {
                previousWordContinues = false;
            }
        }

        public override void Visit(Run run)
        {
            if (IsIterationEnabled(run))
            {
                string text = run.Text;
                if (text.Length > 0)
                {
                    // End is trimmed before start, so inside a single run both offsets refer to
                    // the original text: "hello world" with start 2 and end 8 becomes "hello wo",
                    // then "llo wo".
                    if (run == contentRange.End.Parent)
                    {
                        text = text.Substring(0, Math.Min(text.Length, contentRange.End.CharOffset));
                    }
                    if (run == contentRange.Start.Parent)
                    {
                        text = text.Substring(Math.Min(text.Length, contentRange.Start.CharOffset));
                    }

                    var wc = CountWords(text);

                    // For runs "hel" and "lo world", the first counts 1 and sets continuation; the
                    // second counts 2 minus 1, totalling 2.
                    if (previousWordContinues && !char.IsWhiteSpace(run.Text[0]))
                    {
                        wc--;
                    }

                    count += wc;

                    previousWordContinues = !char.IsWhiteSpace(run.Text[run.Text.Length - 1]);
                }
            }
            StopIteration(run);
        }

        /// <summary>
        /// Counts the words separated by word-breaking characters.
        /// </summary>
        private int CountWords(string str)
        {
            var wordCount = 0;

            bool inAWord = false;

            // The appended space closes a word reaching the end of the string, so "ab cd" counts
            // 2; an empty string counts 0.
            var tmpStr = str + " ";

            for (var i = 0; i < tmpStr.Length; i++)
            {
                var ch = tmpStr[i];

                if (WordBreakingCharacters.Contains(ch))
                {
                    // If we detect a whitespace then we are not in a word.
                    if (inAWord)
                        wordCount++;

                    inAWord = false;
                }
                else
                {
                    inAWord = true;
                }
            }

            return wordCount;
        }

        public override void Visit(SpecialCharacter specialCharacter)
        {
            IsIterationEnabled(specialCharacter);
            // Continuation is cleared whether or not the character lies in the range, so a special
            // character between two runs always splits the word.
            previousWordContinues = false;
            StopIteration(specialCharacter);
        }

        public override void Visit(Paragraph paragraph)
        {
            if (paragraph.ListFormat.IsList)
            {
                // Each list paragraph adds one to the count before its content is visited.
                count++;
            }

            base.Visit(paragraph);
        }
    }
}
