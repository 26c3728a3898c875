/*
 * Rewrites a paragraph's text runs in place so they render correctly right to left. The static
 * entry points wrap one paragraph in a helper. CorrectIfContainsRtl first looks for any RTL strong
 * character, and only when it finds one does it flag the paragraph and run the full pass. The pass
 * splits runs by bidi class, chains neighbouring runs, shapes Arabic letters, strips directional
 * marks, swaps paired brackets and reverses neutral runs. Each step relies on the BidiClass values
 * and PreviousText/NextText links left by the earlier ones.
 */
#region Using directives

using System;
using System.Collections.Generic;

using RalsaLin.Characters;

#endregion

namespace External.Rendering.Rtl
{
    // Correct the paragraph text for rendering rtl
    internal class ParagraphTextHelper
    {
        // Paragraph to correct
        private readonly DocumentObjectModel.Paragraph para;

        // Initializes a new instance of ParagraphTextHelper.
        public ParagraphTextHelper(DocumentObjectModel.Paragraph para)
        {
            this.para = para;
        }

        // Correct the paragraph text for rtl rendering.
        public static void Correct(DocumentObjectModel.Paragraph para)
        {
            // Runs the full correction with no RTL check and leaves ContainsRtlText unchanged.
            new ParagraphTextHelper(para).Correct();
        }

        public static void CorrectIfContainsRtl(DocumentObjectModel.Paragraph para)
        {
            new ParagraphTextHelper(para).CorrectIfContainsRtl();
        }

        // Corrects the paragraph if the paragraph contains any RTL related character.
        private void CorrectIfContainsRtl()
        {
            // A paragraph with no RTL strong character is neither flagged nor modified.
            if (ContainsRtl())
            {
                para.ContainsRtlText = true;
                Correct();
            }
        }

        // Determines whether the paragraph contains any RTL strong character.
        private bool ContainsRtl()
        {
            // Returns at the first RTL strong character found. A paragraph with no texts, or only
            // empty ones, gives false.
            foreach (DocumentObjectModel.Text text in TraverseTexts(para))
            {
                for (int i = 0; i < text.Content.Length; i++)
                {
                    if (CharacterInfo.IsRtlStrong(text.Content, i))
                        return true;
                }
            }
            return false;
        }

        // Correct the paragraph content.
        private void Correct()
        {
            // Order matters. Links are built after splitting so they join the final runs. Glyphs
            // are shaped while LRM, RLM and ZWNJ marks are still present as neighbour characters.
            // Brackets are swapped before neutral runs are reversed.
            SplitTexts();
            LinkTexts();
            CorrectGlyphs();
            CorrectTexts();
            CorrectBrackets();
            ReverseTexts();
        }

        // Split the text element with different bidi classes.
        // for example, split the arabic text and english text into different pieces.
        private void SplitTexts()
        {
            foreach (DocumentObjectModel.FormattedText formattedText in TraverseFormattedTexts(para))
            {
                // Walking by Next means a piece split off the current Text is the next element
                // visited, so it gets split again in turn.
                for (DocumentObjectModel.ParagraphElement element = formattedText.Elements.First; element != null; element = element.Next)
                {
                    DocumentObjectModel.Text text = element as DocumentObjectModel.Text;
                    if (text != null)
                        SplitTextBasedOnBidiClasses(text);
                }
            }
        }

        // Split the text element into different pieces based on bidi classes of the characters in the text.
        private void SplitTextBasedOnBidiClasses(DocumentObjectModel.Text text)
        {
            // An empty Text is left with whatever BidiClass it already had.
            if (text.Content.Length == 0)
                return;

            // The class of the first character becomes the class of the whole run.
            text.BidiClass = CharacterInfo.DetermineBidiClass(text.Content, 0);
            for (int i = 1; i < text.Content.Length; i++)
            {
                // Low surrogates are skipped so a surrogate pair is never cut between two runs.
                if (char.IsLowSurrogate(text.Content[i]))
                    continue;
                BidiClass bidiClass = CharacterInfo.DetermineBidiClass(text.Content, i);
                // Nonspacing marks stay in the run of the character they follow.
                if ((bidiClass == BidiClass.NonspacingMark) || (bidiClass == text.BidiClass))
                    continue;
                // Example "ab12": the run gets class LeftToRight, and at i=2 the class differs, so
                // "12" becomes a new following Text and this one keeps "ab". In the end every run
                // holds one bidi class apart from its marks.
                text.ParentCollection.AddAfter(text, new DocumentObjectModel.Text(text.Content.Substring(i), false));
                text.Content = text.Content.Substring(0, i);
                break;
            }
        }

        // Link the text elements to facilitate the bi-di analyze.
        private void LinkTexts()
        {
            DocumentObjectModel.Text previous = null;
            // Runs are chained across consecutive FormattedText and Hyperlink elements. Any other
            // paragraph element, including a bare Text, breaks the chain by resetting previous.
            foreach (object element in para.Elements)
            {
                // link contents in formattedtext to Text in Hyperlink
                DocumentObjectModel.FormattedText formattedText = element as DocumentObjectModel.FormattedText;
                if (formattedText != null)
                {
                    LinkInFormattedText(formattedText, ref previous);
                    continue;
                }
                DocumentObjectModel.Hyperlink link = element as DocumentObjectModel.Hyperlink;
                if (link != null)
                {
                    foreach (object obj in link.Elements)
                    {
                        DocumentObjectModel.FormattedText formattedInHyperlink = obj as DocumentObjectModel.FormattedText;
                        if (formattedInHyperlink != null)
                            LinkInFormattedText(formattedInHyperlink, ref previous);
                    }
                    continue;
                }
                // Bookmark fields are passed over without breaking the chain.
                if (element is DocumentObjectModel.Fields.BookmarkField)
                    continue;
                previous = null;
            }
        }

        /// <summary>
        /// Inside a formatted text, any non-Text element also breaks the chain. The last run is
        /// carried out through previous so the chain can continue into the next element.
        /// </summary>
        private void LinkInFormattedText(DocumentObjectModel.FormattedText formattedText, ref DocumentObjectModel.Text previous)
        {
            foreach (object obj in formattedText.Elements)
            {
                DocumentObjectModel.Text text = obj as DocumentObjectModel.Text;
                if (text != null)
                {
                    if (previous == null)
                        previous = text;
                    else
                    {
                        previous.NextText = text;
                        text.PreviousText = previous;
                        previous = text;
                    }
                }
                else
                    previous = null;
            }
        }

        private void CorrectGlyphs()
        {
            // Detect texts of the arabic letter bi-di class; change these characters to arabic glyph form.
            foreach (DocumentObjectModel.Text text in TraverseTexts(para))
            {
                // Runs are converted in document order, so when an earlier ArabicLetter run is
                // read as a neighbour, its content is already in glyph form.
                if (text.BidiClass == BidiClass.ArabicLetter)
                    text.Content = ConvertToCorrectGlyphs(text);
            }
        }

        // Correct the text for rtl rendering.
        private void CorrectTexts()
        {
            foreach (DocumentObjectModel.Text text in TraverseTexts(para))
            {
                // Only the mark matching a run's own class is removed. Because this runs after
                // glyph shaping, those marks were still visible as neighbouring characters during
                // shaping.
                if (text.BidiClass == BidiClass.LeftToRight)
                {
                    // remove the LRM mark
                    text.Content = text.Content.Replace("\x200E", "");
                }
                else if (text.BidiClass == BidiClass.RightToLeft)
                {
                    // remove the RLM mark
                    text.Content = text.Content.Replace("\x200F", "");
                }
                else if (text.BidiClass == BidiClass.BoundaryNeutral)
                {
                    // remove the zero width non-joiner
                    text.Content = text.Content.Replace("\x200C", "");
                }
            }
        }

        // Convert the characters to glyph-form for Arabic Char
        private string ConvertToCorrectGlyphs(DocumentObjectModel.Text text)
        {
            char? prevChar = null;
            char? nextChar = null;
            // The last character of the previous linked run and the first character of the next
            // one are passed as context, so shaping can join across run boundaries. An empty
            // neighbour or a missing link gives null.
            if (text.PreviousText != null && text.PreviousText.Content.Length > 0)
                prevChar = text.PreviousText.Content[text.PreviousText.Content.Length - 1];
            if (text.NextText != null && text.NextText.Content.Length > 0)
                nextChar = text.NextText.Content[0];
            return ArabicGlyphConverter.ConvertToArabicGlyphs(text.Content, prevChar, nextChar);
        }

        // reverse the neutral-classed characters for the paragraph which has been set to rtl display.
        private void ReverseTexts()
        {
            // all neutral class texts inside rtl formatted text should be reversed.
            foreach (DocumentObjectModel.FormattedText formattedText in TraverseFormattedTexts(para))
            {
                foreach (DocumentObjectModel.ParagraphElement element in formattedText.Elements)
                {
                    DocumentObjectModel.Text text = element as DocumentObjectModel.Text;
                    // Only runs inside formatted text with RightToLeft set are reversed.
                    // CorrectBrackets, by contrast, checks the paragraph's own RightToLeft format.
                    if (text != null && IsNeutralClass(text.BidiClass) && formattedText.RightToLeft)
                        text.Content = RtlHelpers.Reverse(text.Content);
                }
            }
        }

        /// <summary>
        /// Records an opening punctuation character, its run and its index, so it can be swapped
        /// once a matching closer turns up in a later run.
        /// </summary>
        private sealed class PunctuationPosition
        {
            public PunctuationPosition(char punctuationType, DocumentObjectModel.Text text, int positionInText)
            {
                PunctuationType = punctuationType;
                Text = text;
                PositionInText = positionInText;
            }

            public char PunctuationType
            {
                get;
                private set;
            }

            public DocumentObjectModel.Text Text
            {
                get;
                private set;
            }

            public int PositionInText
            {
                get;
                private set;
            }
        }

        // Correct the brackets in the para in the RTL paragraph
        private void CorrectBrackets()
        {
            // Check if the paragraph is RTL
            if (!para.Format.RightToLeft)
                return;

            // Store the punctuation element in the paragraph
            var punctuationStack = new LinkedList<PunctuationPosition>();
            // Only OtherNeutral runs are scanned, but openers stay pending across all runs of the
            // paragraph.
            foreach (DocumentObjectModel.Text text in TraverseTexts(para))
            {
                // Only Neutral type punctuation should be changed to the mirrored punctuation
                if (text.BidiClass == BidiClass.OtherNeutral)
                {
                    for (int i = 0; i < text.Content.Length; i++)
                    {
                        char punctuation = text.Content[i];
                        // New openers go to the front, so the list behaves as a stack with the
                        // most recent opener first.
                        if (CharacterInfo.IsPunctuationStart(punctuation))
                            punctuationStack.AddFirst(new PunctuationPosition(punctuation, text, i));
                        else if (CharacterInfo.IsPunctuationEnd(punctuation))
                        {
                            // Example "(a)": "(" in one run is recorded at index 0, and ")" in a
                            // later run finds it. The first run becomes ")" and the later one "(".
                            // Openers or closers with no match stay unchanged.
                            var str = PullFirstMatchingPunctuationStart(punctuationStack, punctuation);
                            if (str != null)
                            {
                                str.Text.Content = ReplaceAt(str.Text.Content, str.PositionInText, punctuation);
                                // When opener and closer share a run, this call reads content
                                // already updated by the previous line, so both swaps are kept.
                                text.Content = ReplaceAt(text.Content, i, CharacterInfo.GetMatchingPunctuationStart(punctuation));
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Searches from the most recent opener and skips non-matching ones. In "[(]", the "]"
        /// pairs with "[" while "(" stays pending. The matched entry is removed so it can pair only
        /// once.
        /// </summary>
        private PunctuationPosition PullFirstMatchingPunctuationStart(LinkedList<PunctuationPosition> punctuationStack, char punctuationEnd)
        {
            // Get the punctuation start based on the input punctuation end
            char matchingPunctuationStart = CharacterInfo.GetMatchingPunctuationStart(punctuationEnd);
            // Find the first punctuation matched 
            for (LinkedListNode<PunctuationPosition> currentNode = punctuationStack.First; currentNode != null; currentNode = currentNode.Next)
            {
                if (currentNode.Value.PunctuationType == matchingPunctuationStart)
                {
                    punctuationStack.Remove(currentNode);
                    return currentNode.Value;
                }
            }
            return null;
        }

        private string ReplaceAt(string str, int index, char ch)
        {
            // Strings are immutable, so the character is replaced in a copied array and a new
            // string is built.
            char[] array = str.ToCharArray();
            array[index] = ch;
            return new string(array);
        }

        // Traverse all the formatted texts in specified paragraph.
        public static IEnumerable<DocumentObjectModel.FormattedText> TraverseFormattedTexts(DocumentObjectModel.Paragraph para)
        {
            // Yields formatted texts placed directly in the paragraph and those exactly one level
            // inside a hyperlink. Other containers are not visited.
            foreach (DocumentObjectModel.ParagraphElement element in para.Elements)
            {
                DocumentObjectModel.FormattedText formattedText = element as DocumentObjectModel.FormattedText;
                if (formattedText != null)
                {
                    yield return formattedText;
                    continue;
                }
                DocumentObjectModel.Hyperlink hyperlink = element as DocumentObjectModel.Hyperlink;
                if (hyperlink != null)
                {
                    foreach (DocumentObjectModel.ParagraphElement elementInHyperlink in hyperlink.Elements)
                    {
                        DocumentObjectModel.FormattedText formattedInHyperlink = elementInHyperlink as DocumentObjectModel.FormattedText;
                        if (formattedInHyperlink != null)
                            yield return formattedInHyperlink;
                    }
                }
            }
        }

        // Traverse all the texts in specified paragraph.
        public static IEnumerable<DocumentObjectModel.Text> TraverseTexts(DocumentObjectModel.Paragraph para)
        {
            // Text placed directly in a paragraph or hyperlink is not yielded, only Text inside
            // formatted text.
            foreach (DocumentObjectModel.FormattedText formattedText in TraverseFormattedTexts(para))
                foreach (DocumentObjectModel.ParagraphElement element in formattedText.Elements)
                {
                    DocumentObjectModel.Text text = element as DocumentObjectModel.Text;
                    if (text != null)
                        yield return text;
                }
        }

        // Determine whether the bidi class is a neutral class.
        private static bool IsNeutralClass(BidiClass bidiClass)
        {
            // Any other class, such as BoundaryNeutral or NonspacingMark, is not treated as
            // neutral here.
            return ((bidiClass == BidiClass.EuropeanSeparator) ||             // ES
                 (bidiClass == BidiClass.EuropeanNumberTerminator) ||         // ET
                 (bidiClass == BidiClass.CommonSeparator) ||                  // CS
                 (bidiClass == BidiClass.WhiteSpace) ||                       // WS
                 (bidiClass == BidiClass.OtherNeutral));                      // ON
        }

        // Determines whether the paragraph starts with rtl string.
        public static bool StartsWithRtl(DocumentObjectModel.Paragraph paragraph)
        {
            // Whitespace is skipped, even across runs, and the first other character decides the
            // result. No text, or only whitespace, gives false.
            foreach (DocumentObjectModel.Text text in TraverseTexts(paragraph))
            {
                for (int i = 0; i < text.Content.Length; i++)
                {
                    if (char.IsWhiteSpace(text.Content[i]))
                        continue;
                    return CharacterInfo.IsRtlStrong(text.Content, i);
                }
            }
            return false;
        }
    }
}
