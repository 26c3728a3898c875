/*
 * Extracts the text of a content element tree, in reading order, into a pooled StringBuilder.
 * GetText walks the tree depth first and composes each group's transform with its parent's. The
 * visitors share state: the end X and the space width of the last text decide whether a space is
 * inserted or a hyphen dropped between pieces. A stack of open marks drives character reversal,
 * span replacement text, and reversal of suspect-ordered runs. GetText releases the builder back
 * to the cache, so each extractor serves one call.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using global::RalsaLin.Office.Pdf.Content.Marked;
    using global::RalsaLin.Office.Pdf.Content.Patterns;
    using global::RalsaLin.Office.Pdf.Content.Text;
    using global::RalsaLin.Office.Pdf.Objects.IO;
    using System;
    using System.Collections.Generic;
    using System.Text;

    internal sealed class PdfLogicalOrderTextExtractor
    {
        private readonly PdfContentElementCollection rootElements;
        private readonly StringBuilder sb;
        /// <summary>
        /// Number of open ReversedChars marks; text is reversed only while it is odd, so two nested
        /// levels keep the original order.
        /// </summary>
        private int reversedCharsLevel;
        private readonly Stack<PdfContentMark> markStack = new Stack<PdfContentMark>();
        /// <summary>
        /// Replacement text of the outermost open Span that has one; while set, text elements
        /// append nothing and only push previousTextEndX right.
        /// </summary>
        private string actualText;
        private PdfContentMark actualTextMark;
        /// <summary>
        /// Builder index where the open ordering TagSuspect mark began, or -1 when there is none;
        /// everything appended after it is reversed at that mark's end, and no spaces are inserted
        /// meanwhile.
        /// </summary>
        private int tagSuspectOrderingStartIndex = -1;
        private PdfContentMark tagSuspectOrderingMark;
        /// <summary>
        /// Page-space X where the last appended text ended (or, under replacement text, the
        /// rightmost end seen); the next text's start X is measured against it.
        /// </summary>
        private double previousTextEndX;
        /// <summary>
        /// Starts at MaxValue so that, before any text has been measured, Math.Min picks the
        /// current text's space width.
        /// </summary>
        private double previousTextSpaceDisplacement = double.MaxValue;

        internal PdfLogicalOrderTextExtractor(PdfContentElementCollection elements)
        {
            this.rootElements = elements;
            this.sb = StringBuilderCache.Acquire(16);
        }

        internal string GetText()
        {
            this.VisitElements(this.rootElements, PdfMatrix.Identity);
            return StringBuilderCache.ReleaseAndToString(this.sb);
        }

        private void VisitElements(
            PdfContentElementCollection elements,
            PdfMatrix transform)
        {
            foreach (var element in elements)
            {
                switch (element.ElementType)
                {
                    case PdfContentElementType.Text:
                        this.VisitText((PdfTextContent)element, transform);
                        break;
                    case PdfContentElementType.Mark:
                        this.VisitMark((PdfContentMark)element);
                        break;
                    case PdfContentElementType.Group:
                        this.VisitGroup((PdfContentGroup)element, transform);
                        break;
                    case PdfContentElementType.Form:
                        this.VisitForm((PdfFormContent)element, transform);
                        break;
                    default:
                        this.VisitVisual((PdfVisualContentElement)element, transform);
                        break;
                }
            }
        }

        /// <summary>
        /// Both positions are built the same way, as text matrix, then the element's composed
        /// transform, then the font transform prepended, and differ only by the displacement
        /// translation; only offsetX of each result is read.
        /// </summary>
        private void VisitText(PdfTextContent text, PdfMatrix transform)
        {
            transform.Prepend(ref text.transform);
            var fontTransform = text.formatData.Text.Transform;
            var endTransform = text.textTransform;
            endTransform.TranslateHorizontal(text.Displacement);
            endTransform.Append(ref transform);
            endTransform.Prepend(ref fontTransform);
            if (this.actualText == null)
            {
                var startTransform = text.textTransform;
                startTransform.Append(ref transform);
                startTransform.Prepend(ref fontTransform);
                // valueStartIndex and valueLength bound the fragment just appended, so reversal,
                // the boundary-character checks and the space or hyphen edits apply to that
                // fragment alone.
                var valueStartIndex = this.sb.Length;
                text.AppendText(this.sb);
                var valueLength = this.sb.Length - valueStartIndex;
                if (this.reversedCharsLevel % 2 == 1)
                {
                    this.sb.Reverse(valueStartIndex, valueLength);
                }
                var spaceDisplacement = text.formatData.Text.GetSpaceDisplacement(ref startTransform);
                // NOTE: we insert a space when the distance between two texts is greater than 
                // also from the smallest displacement between the spaces of the two texts.
                if (valueStartIndex > 0 &&
                    valueLength > 0 &&
                    !PdfCharInfo.IsWhiteSpace(this.sb[valueStartIndex - 1]) &&
                    !PdfCharInfo.IsWhiteSpace(this.sb[valueStartIndex]) &&
                    this.tagSuspectOrderingStartIndex < 0)
                {
                    var minSpaceDisplacement = Math.Min(this.previousTextSpaceDisplacement, spaceDisplacement);
                    // Example: previous end 100, space widths 3 and 4 give a minimum of 3. A start
                    // at 104 (gap 4) inserts a space. A start at 101 (gap 1) joins the words. A
                    // start at 20 (gap -80) is a jump back, as at a new line.
                    var offsetDisplacement = startTransform.offsetX - this.previousTextEndX;
                    if (offsetDisplacement >= minSpaceDisplacement)
                    {
                        this.sb.Insert(valueStartIndex, ' ');
                    }
                    else if (-offsetDisplacement >= minSpaceDisplacement)
                    {
                        // NOTE: if previous character end with hyphen, is removed: soft hyphenation
                        if (EndsWithHyphen(this.sb, valueStartIndex))
                        {
                            // Removing the character before the fragment shifts the new text left
                            // by one, joining the two halves of the word.
                            this.sb.Remove(valueStartIndex - 1, 1);
                        }
                        else
                        {
                            this.sb.Insert(valueStartIndex, ' ');
                        }
                    }
                }
                this.previousTextEndX = endTransform.offsetX;
                this.previousTextSpaceDisplacement = spaceDisplacement;
            }
            else // NOTE: when extracting with actual text, the X text end can be re-evaluated with the max of the content group 
            {
                // Only moving right keeps glyphs drawn out of order inside the replaced span from
                // pulling the end back.
                if (endTransform.offsetX > this.previousTextEndX)
                {
                    this.previousTextEndX = endTransform.offsetX;
                }
            }
        }

        /// <summary>
        /// Both the ASCII hyphen and the soft hyphen U+00AD count; an index of 0 has no preceding
        /// character and gives false.
        /// </summary>
        private static bool EndsWithHyphen(StringBuilder sb, int textStartIndex)
        {
            if (textStartIndex > 0)
            {
                var c = sb[textStartIndex - 1];
                if (c == '-' || c == '\u00AD')
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Only U+0020 and the no-break space U+00A0 count.
        /// </summary>
        internal static bool IsSpace(char c) => c == ' ' || c == '\u00A0';

        private void VisitMark(PdfContentMark mark)
        {
            switch (mark.MarkType)
            {
                case PdfContentMarkType.Start:
                    {
                        // Every start mark is pushed, whatever its role, so each End pops its own
                        // matching start.
                        this.markStack.Push(mark);
                        switch (mark.Tag.Role)
                        {
                            case PdfContentMarkTagRole.ReversedChars:
                                {
                                    this.reversedCharsLevel += 1;
                                    break;
                                }
                            case PdfContentMarkTagRole.Span:
                                {
                                    // Only the first Span with replacement text takes effect;
                                    // nested spans inside it add nothing, because their text is
                                    // suppressed as well.
                                    if (this.actualText == null &&
                                        mark.Properties.ReplacementText is string actualText)
                                    {
                                        this.actualText = actualText;
                                        this.actualTextMark = mark;
                                    }
                                    break;
                                }
                            case PdfContentMarkTagRole.TagSuspect:
                                {
                                    if (this.tagSuspectOrderingStartIndex < 0 &&
                                        mark.Properties.TagSuspectOrdering)
                                    {
                                        this.tagSuspectOrderingStartIndex = this.sb.Length;
                                        this.tagSuspectOrderingMark = mark;
                                    }
                                    break;
                                }
                        }
                        break;
                    }
                case PdfContentMarkType.End:
                    {
                        // An End with no open mark is ignored, and the start mark popped from the
                        // stack, not the End element, decides the action.
                        if (this.markStack.Count > 0)
                        {
                            mark = this.markStack.Pop();
                            switch (mark.Tag.Role)
                            {
                                case PdfContentMarkTagRole.ReversedChars:
                                    {
                                        this.reversedCharsLevel -= 1;
                                        break;
                                    }
                                case PdfContentMarkTagRole.Span:
                                    {
                                        var properties = mark.Properties;
                                        if (properties.ReplacementText != null &&
                                            ReferenceEquals(mark, this.actualTextMark))
                                        {
                                            this.sb.Append(this.actualText);
                                            if (this.reversedCharsLevel % 2 == 1)
                                            {
                                                var actualTextLength = this.actualText.Length;
                                                this.sb.Reverse(this.sb.Length - actualTextLength, actualTextLength);
                                            }
                                            this.actualText = null;
                                            this.actualTextMark = null;
                                        }
                                        break;
                                    }
                                case PdfContentMarkTagRole.TagSuspect:
                                    {
                                        if (mark.Properties.TagSuspectOrdering &&
                                            ReferenceEquals(mark, this.tagSuspectOrderingMark))
                                        {
                                            // Reverses the characters of the whole run appended
                                            // since the mark began, as one block.
                                            this.sb.Reverse(
                                                this.tagSuspectOrderingStartIndex,
                                                this.sb.Length - this.tagSuspectOrderingStartIndex);
                                            this.tagSuspectOrderingStartIndex = -1;
                                            this.tagSuspectOrderingMark = null;
                                        }
                                        break;
                                    }
                            }
                        }
                        break;
                    }
            }
        }

        private void VisitGroup(PdfContentGroup group, PdfMatrix transform)
        {
            transform.Prepend(ref group.transform);
            this.VisitElements(group.Elements, transform);
        }

        private void VisitForm(PdfFormContent form, PdfMatrix transform)
        {
            transform.Prepend(ref form.transform);
            // The form's content is appended through its string form, with no spacing check,
            // reversal or replacement-text suppression.
            this.sb.Append(form.Content.ToString());
        }

        private void VisitVisual(PdfVisualContentElement visual, PdfMatrix transform)
        {
            transform.Prepend(ref visual.transform);
            // Under replacement text, non-text elements also extend the end X, but only by their
            // origin, not by their extent.
            if (this.actualText != null &&
                transform.offsetX > this.previousTextEndX)
            {
                this.previousTextEndX = transform.offsetX;
            }
        }
    }
}
