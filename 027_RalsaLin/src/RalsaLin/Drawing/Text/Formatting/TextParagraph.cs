/*
 * Holds a paragraph's text with its ordered runs and sorted embedded-object offsets, and answers
 * lookups by character index. GetTextRun and GetPrecedingTextRun both go through GetLastTextRun,
 * which remembers where the last search ended so that lookups near each other take only a few
 * steps. That remembered index is unsynchronized mutable state shared by every lookup on the
 * paragraph. The break helpers judge line-break opportunities either from whitespace or from pairs
 * of break conditions.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Media.TextFormatting;

using RalsaLin.Collections;
using RalsaLin.Drawing;

namespace RalsaLin.Drawing.Text.Formatting
{
    [DebuggerDisplay("{Text}")]
    internal sealed class TextParagraph : IEnumerable<TextRun>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly TextRun[] runs;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly int[] embeddedObjectOffsets;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly ITextEmbeddedObject[] embeddedObjects;

        /// <summary>
        /// Index into runs where the last lookup ended; the next search starts from it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int lastGetRunIndex;

        public string Text { get; }
        public TextParagraphProperties Properties { get; }

        internal TextParagraph(string text, TextParagraphProperties properties, TextRun[] runs, int[] embeddedObjectOffsets, ITextEmbeddedObject[] embeddedObjects)
        {
            this.Text = text;
            this.Properties = properties;
            this.runs = runs;
            this.embeddedObjectOffsets = embeddedObjectOffsets;
            this.embeddedObjects = embeddedObjects;
        }

        public TextRun GetTextRun(int textParagraphCharacterIndex)
        {
            var result = GetLastTextRun(textParagraphCharacterIndex);
            // Trims the containing run so it starts at the requested index: a run at offset 5 with
            // length 3, asked for index 6, yields offset 6 with length 2.
            return result.OffsetToFirstChar != textParagraphCharacterIndex ?
                new TextRun(textParagraphCharacterIndex, result.Length - (textParagraphCharacterIndex - result.OffsetToFirstChar), result.RunType, result.Properties, result.Paragraph) : // Shortened
                result;
        }

        public TextRun GetPrecedingTextRun(int textParagraphCharacterIndexLimit)
        {
            int indexLimit = textParagraphCharacterIndexLimit - 1;

            // A limit of 0 has no preceding character, so a default run with a null Paragraph is
            // returned.
            if (indexLimit < 0)
            {
                return default;
            }

            var result = GetLastTextRun(indexLimit);
            // The run holding the last character before the limit is cut to end at the limit: a
            // run at 5 with length 3 and a limit of 7 gives offset 5 with length 2.
            int length = textParagraphCharacterIndexLimit - result.OffsetToFirstChar;
            return result.Length != length ?
                new TextRun(result.OffsetToFirstChar, length, result.RunType, result.Properties, this) : // Shortened
                result;
        }

        public ITextEmbeddedObject GetTextEmbeddedObject(int textParagraphCharacterIndex)
        {
            // Binary search needs embeddedObjectOffsets sorted ascending and parallel to
            // embeddedObjects; only an exact offset match returns an object, and any other index
            // gives null.
            int index = Array.BinarySearch(embeddedObjectOffsets, textParagraphCharacterIndex);
            return index >= 0 ? embeddedObjects[index] : null;
        }

        /// <summary>
        /// Walks backward while the run starts past the index, then forward while the run ends at
        /// or before it. Runs must be ordered, contiguous and cover the index, or the walk runs off
        /// an end of the array and throws. From a run at [0,5), a request for 6 moves forward to
        /// the run starting at 5.
        /// </summary>
        TextRun GetLastTextRun(int textParagraphCharacterIndex)
        {
            var result = runs[lastGetRunIndex];

            while (result.OffsetToFirstChar > textParagraphCharacterIndex)
            {
                result = runs[--lastGetRunIndex];
            }

            while (result.OffsetToFirstChar + result.Length <= textParagraphCharacterIndex)
            {
                result = runs[++lastGetRunIndex];
            }

            return result;
        }

        /// <summary>
        /// A break is allowed before charIndex only when the preceding character is whitespace, so
        /// index 0 never breaks.
        /// </summary>
        public bool CanBreak(int charIndex)
            => charIndex != 0 &&
               char.IsWhiteSpace(Text[charIndex - 1]);

        LineBreakCondition GetBreakBefore(int charIndex)
        {
            return LineBreakCondition.BreakPossible;
        }

        LineBreakCondition GetBreakAfter(int charIndex)
        {
            return LineBreakCondition.BreakPossible;
        }

        static bool ShouldBreak(LineBreakCondition previousTextObjBreakAfter, LineBreakCondition currentTextObjBreakBefore)
        {
            // A forbidden side can be overridden only by BreakAlways on the other side; otherwise
            // the two conditions are OR-ed together and compared with a threshold.
            if (previousTextObjBreakAfter == LineBreakCondition.BreakForbidden)
                return (currentTextObjBreakBefore == LineBreakCondition.BreakAlways);

            else if (currentTextObjBreakBefore == LineBreakCondition.BreakForbidden)
                return (previousTextObjBreakAfter == LineBreakCondition.BreakAlways);

            else if ((previousTextObjBreakAfter | currentTextObjBreakBefore) >= (LineBreakCondition)2)
                return true;

            else return false;
        }

        /// <summary>
        /// Same rules as ShouldBreak but with a lower threshold on the combined conditions, so more
        /// pairs count as breakable.
        /// </summary>
        static bool CanBreak(LineBreakCondition previousTextObjBreakAfter, LineBreakCondition currentTextObjBreakBefore)
        {
            if (previousTextObjBreakAfter == LineBreakCondition.BreakForbidden) return (currentTextObjBreakBefore == LineBreakCondition.BreakAlways);

            else if (currentTextObjBreakBefore == LineBreakCondition.BreakForbidden) return (previousTextObjBreakAfter == LineBreakCondition.BreakAlways);

            else if ((int)(previousTextObjBreakAfter | currentTextObjBreakBefore) >= 1) return true;

            else
                return false;
        }

        #region IEnumerable<TextRun> Members

        /// <summary>
        /// Returning the concrete enumerator lets foreach over a TextParagraph use it directly
        /// rather than through the interface.
        /// </summary>
        public ArrayEnumerator<TextRun> GetEnumerator() => new ArrayEnumerator<TextRun>(runs, runs.Length);

        IEnumerator<TextRun> IEnumerable<TextRun>.GetEnumerator() => GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        #endregion
    }
}
