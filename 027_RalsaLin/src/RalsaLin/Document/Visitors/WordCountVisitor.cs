/*
 * Counts words inside a content range: each run's text, trimmed to the range, is split on the
 * break characters, and a word split across adjacent runs counts once. Block boundaries and
 * special characters break words, and each list paragraph adds one to the count.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Document.Visitors
{
    internal class WordCountVisitor : ContentRangeVisitor
    {
        /// <summary>
        /// Only these characters end a word; punctuation such as commas or hyphens counts as part
        /// of a word.
        /// </summary>
        private HashSet<char> WordBreakingCharacters = new HashSet<char>(new[] { '\t', '\n', '\v', '\f', '\r', ' ',
                                                                                 '\u00A0', '\u0085',
                                                                                 '–', // en-dash
                                                                                 '—'  // em-dash
                                                                                });
        int count = 0;

        /// <summary>
        /// True when the previous run ended in a non-whitespace character, so a word continuing
        /// into the next run is not counted twice.
        /// </summary>
        bool previousWordContinues;

        public WordCountVisitor(ContentRange contentRange)
            : base(contentRange)
        {
        }

        public int Count()
        {
            Visit();
            return count;
        }

        protected override void VisitElementStart(Element element)
        {
            if (!(element is Inline))
            {
                previousWordContinues = false;
            }
        }

        protected override void VisitElementEnd(Element element)
        {
            if (!(element is Inline))
            {
                previousWordContinues = false;
            }
        }

        public override void Visit(Run run)
        {
            if (IsIterationEnabled(run))
            {
                var text = run.Text;
                if (text.Length > 0)
                {
                    // The end is cut before the start so End.CharOffset still indexes the
                    // untouched text: "hello world" with start 2 and end 8 gives "hello wo", then
                    // "llo wo".
                    if (run == contentRange.End.Parent)
                    {
                        text = text.Substring(0, Math.Min(text.Length, contentRange.End.CharOffset));
                    }
                    if (run == contentRange.Start.Parent)
                    {
                        text = text.Substring(Math.Min(text.Length, contentRange.Start.CharOffset));
                    }

                    int wordsInRun = CountWords(text);
                    if (previousWordContinues && !Char.IsWhiteSpace(run.Text[0]))
                    {
                        --wordsInRun;
                    }
                    count += wordsInRun;
                    previousWordContinues = !Char.IsWhiteSpace(run.Text[run.Text.Length - 1]);
                }
            }
            // StopIteration is called for every run, in range or not.
            StopIteration(run);
        }

        private int CountWords(string str)
        {
            int countWords = 0;
            bool wordContinues = false;

            // The appended space closes a final word: "a b" becomes "a b " and counts 2.
            var strWithSpaceEnd = str + " ";
            for (int i = 0; i < strWithSpaceEnd.Length; i++)
            {
                var ch = strWithSpaceEnd[i];

                if (WordBreakingCharacters.Contains(ch))
                {
                    if (wordContinues)
                    {
                        countWords++;
                    }

                    wordContinues = false;
                }
                else
                {
                    wordContinues = true;
                }
            }

            return countWords;
        }

        public override void Visit(SpecialCharacter specialCharacter)
        {
            IsIterationEnabled(specialCharacter);
            // A special character always breaks a word, whether or not it lies in the range.
            previousWordContinues = false;
            StopIteration(specialCharacter);
        }

        public override void Visit(Paragraph paragraph)
        {
            if (paragraph.ListFormat.IsList)
            {
                ++count;
            }

            base.Visit(paragraph);
        }
    }
}
