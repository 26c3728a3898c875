/*
 * Prepares a paragraph's text runs for right-to-left display by rewriting its Text elements in
 * place. Correct runs a fixed sequence: split runs wherever the bidi class changes, link
 * neighbouring runs, shape Arabic letters using the characters next to them, drop direction marks,
 * swap paired brackets in right-to-left paragraphs, and reverse neutral runs inside right-to-left
 * formatted text. The order matters, because splitting sets the BidiClass that every later step
 * reads, and linking must come before glyph shaping, which reads PreviousText and NextText. All
 * traversal covers FormattedText found directly in the paragraph or one level inside a Hyperlink.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Characters;

namespace External.Rendering.Rtl
{
    internal class ParagraphTextHelper
    {
        readonly DocumentObjectModel.Paragraph para;
        
        public ParagraphTextHelper(DocumentObjectModel.Paragraph para)
        {
            this.para = para;
        }

        public static void Correct(DocumentObjectModel.Paragraph para)
        {
            new ParagraphTextHelper(para).Correct();
        }

        /// <summary>
        /// Marks the paragraph and corrects it only when some character is strongly right-to-left;
        /// otherwise the paragraph is left untouched.
        /// </summary>
        public static void CorrectIfContainsRtl(DocumentObjectModel.Paragraph para)
        {
            new ParagraphTextHelper(para).CorrectIfContainsRtl();
        }

        void CorrectIfContainsRtl()
        {
            if (ContainsRtl())
            {
                para.ContainsRtlText = true;
                Correct();
            }
        }

        bool ContainsRtl()
        {
            foreach (DocumentObjectModel.Text c in TraverseTexts(para))
            {
                for (int i = 0; i < c.Content.Length; i++)
                {
                    if (CharacterInfo.IsRtlStrong(c.Content, i))
                        return true;
                }
            }

            return false;
        }

        void Correct()
        {
            SplitTexts();
            LinkTexts();
            CorrectGlyphs();
            CorrectTexts();
            CorrectBrackets();
            ReverseTexts();
        }

        /// <summary>
        /// Walks each element list node by node, so the remainder that a split inserts after the
        /// current Text is visited next and split again, until every Text holds a single bidi
        /// class. Example: a Text whose first three characters share one class and whose rest has
        /// another becomes two Texts, and the second is split again if it still mixes classes.
        /// </summary>
        void SplitTexts()
        {
            foreach (DocumentObjectModel.FormattedText t in TraverseFormattedTexts(para))
            {
                for (var pe = t.Elements.First; pe != null; pe = pe.Next)
                {
                    var text = pe as DocumentObjectModel.Text;
                    if (text != null)
                        SplitTextBasedOnBidiClasses(text);
                }
            }
        }

        /// <summary>
        /// The run takes the class of its first character. Low surrogates are skipped so that a
        /// pair is classed once by its first half, and nonspacing marks stay with the run before
        /// them. At the first change, the tail moves into a new Text and the method returns.
        /// </summary>
        void SplitTextBasedOnBidiClasses(DocumentObjectModel.Text text)
        {
            if (text.Content.Length == 0)
                return;

            text.BidiClass = CharacterInfo.DetermineBidiClass(text.Content, 0);
            for (int i = 1; i < text.Content.Length; i++)
            {
                if (char.IsLowSurrogate(text.Content[i]))
                    continue;

                var thisBidiClass = CharacterInfo.DetermineBidiClass(text.Content, i);
                if (thisBidiClass != BidiClass.NonspacingMark && thisBidiClass != text.BidiClass)
                {
                    text.ParentCollection.AddAfter(text, new DocumentObjectModel.Text(text.Content.Substring(i), false));
                    text.Content = text.Content.Substring(0, i);
                    return;
                }
            }
        }

        /// <summary>
        /// Chains Text runs that sit next to each other through PreviousText and NextText, across
        /// FormattedText elements and inside hyperlinks. Bookmark fields keep the chain going,
        /// while any other element, or a non-Text element inside a FormattedText, breaks it.
        /// </summary>
        void LinkTexts()
        {
            DocumentObjectModel.Text previous = null;
            foreach (DocumentObjectModel.ParagraphElement pe in para.Elements)
            {
                var format = pe as DocumentObjectModel.FormattedText;
                if (format != null)
                    LinkInFormattedText(format, ref previous);

                else if (pe is DocumentObjectModel.Hyperlink)
                {
                    var hyperlink = (DocumentObjectModel.Hyperlink)pe;
                    foreach (DocumentObjectModel.ParagraphElement p in hyperlink.Elements)
                    {
                        DocumentObjectModel.FormattedText f = p as DocumentObjectModel.FormattedText;
                        if (f != null)
                            LinkInFormattedText(f, ref previous);
                    }
                }

                else if (pe is DocumentObjectModel.Fields.BookmarkField)
                {
                }
                else
                    previous = null;
            }
        }

        void LinkInFormattedText(DocumentObjectModel.FormattedText formattedText, ref DocumentObjectModel.Text previous)
        {
            foreach (DocumentObjectModel.ParagraphElement pe in formattedText.Elements)
            {
                var text = pe as DocumentObjectModel.Text;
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

        /// <summary>
        /// Only Arabic-letter runs are reshaped; every other run keeps its characters.
        /// </summary>
        void CorrectGlyphs()
        {
            foreach (DocumentObjectModel.Text t in TraverseTexts(para))
            {
                if (t.BidiClass == BidiClass.ArabicLetter)
                    t.Content = ConvertToCorrectGlyphs(t);
            }
        }

        /// <summary>
        /// Removes the left-to-right mark from left-to-right runs, the right-to-left mark from
        /// right-to-left runs and the zero width non-joiner from boundary-neutral runs; runs of
        /// other classes keep these characters.
        /// </summary>
        void CorrectTexts()
        {
            foreach (DocumentObjectModel.Text t in TraverseTexts(para))
            {
                if (t.BidiClass == BidiClass.LeftToRight)
                    t.Content = t.Content.Replace("\u200E", "");
                else if (t.BidiClass == BidiClass.RightToLeft)
                    t.Content = t.Content.Replace("\u200F", "");
                else if (t.BidiClass == BidiClass.BoundaryNeutral)
                    t.Content = t.Content.Replace("\u200C", "");
            }
        }

        string ConvertToCorrectGlyphs(DocumentObjectModel.Text text)
        {
            // Texts are converted in link order, so an Arabic-letter PreviousText has already been
            // converted when its last character is read here, while NextText has not.
            char? previousChar = null;
            char? nextChar = null;
            if (text.PreviousText != null && text.PreviousText.Content.Length > 0)
                previousChar = text.PreviousText.Content[text.PreviousText.Content.Length - 1];

            if (text.NextText != null && text.NextText.Content.Length > 0)
                nextChar = text.NextText.Content[0];

            return ArabicGlyphConverter.ConvertToArabicGlyphs(text.Content, previousChar, nextChar);
        }

        /// <summary>
        /// Reverses only neutral-class runs inside right-to-left FormattedText; strong runs and
        /// runs in left-to-right formatting keep their order.
        /// </summary>
        void ReverseTexts()
        {
            foreach (DocumentObjectModel.FormattedText t in TraverseFormattedTexts(para))
            {
                foreach (DocumentObjectModel.ParagraphElement pe in t.Elements)
                {
                    var textInformation = pe as DocumentObjectModel.Text;
                    if (textInformation != null)
                    {
                        if (IsNeutralClass(textInformation.BidiClass))
                        {
                            if (t.RightToLeft)
                                textInformation.Content = RtlHelpers.Reverse(textInformation.Content);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// In right-to-left paragraphs only, pairs each closing bracket in an other-neutral run
        /// with the most recent unmatched opening one, even across runs, and swaps the two
        /// characters. Example: "(a)" becomes ")a(". Closers with no opener, and openers that are
        /// never closed, stay as they are.
        /// </summary>
        void CorrectBrackets()
        {
            if (!para.Format.RightToLeft)
                return;

            // The newest opening entries sit at the front, so the search finds the innermost
            // unmatched opener first.
            var punctuationStack = new LinkedList<PunctuationPosition>();
            foreach (DocumentObjectModel.Text c in TraverseTexts(para))
            {
                if (c.BidiClass == BidiClass.OtherNeutral)
                {
                    for (var i = 0; i < c.Content.Length; i++)
                    {
                        var pun = c.Content[i];
                        if (CharacterInfo.IsPunctuationStart(pun))
                            punctuationStack.AddFirst(new PunctuationPosition(pun, c, i));
                        else if (CharacterInfo.IsPunctuationEnd(pun))
                        {
                            var p = PullFirstMatchingPunctuationStart(punctuationStack, pun);
                            if (p != null)
                            {
                                // When the opener and closer share a Text, the second replacement
                                // reads the content already changed by the first, so both changes
                                // survive.
                                p.Text.Content = ReplaceAt(p.Text.Content, p.PositionInText, pun);
                                c.Content = ReplaceAt(c.Content, i, CharacterInfo.GetMatchingPunctuationStart(pun));
                            }
                        }
                    }
                }
            }
        }

        class PunctuationPosition
        {
            public char PunctuationType { get; }
            public DocumentObjectModel.Text Text { get; }
            public int PositionInText { get; }

            public PunctuationPosition(char punctuationType, DocumentObjectModel.Text text, int positionInText)
            {
                PunctuationType = punctuationType;
                Text = text;
                PositionInText = positionInText;
            }
        }

        /// <summary>
        /// Searches from the newest entry for a matching opening character, then removes and
        /// returns it. Openers of other kinds stay for later closers, and null means no match.
        /// </summary>
        PunctuationPosition PullFirstMatchingPunctuationStart(LinkedList<PunctuationPosition> punctuationStack, char punctuationEnd)
        {
            char matchingPunctuation = CharacterInfo.GetMatchingPunctuationStart(punctuationEnd);
            for (var p = punctuationStack.First; p != null; p = p.Next)
            {
                if (p.Value.PunctuationType == matchingPunctuation)
                {
                    punctuationStack.Remove(p);
                    return p.Value;
                }
            }

            return null;
        }

        /// <summary>
        /// Returns a copy of the string with one character replaced; index must lie within str.
        /// </summary>
        string ReplaceAt(string str, int index, char ch)
        {
            char[] chars = str.ToCharArray();
            chars[index] = ch;
            return new string(chars);
        }

        /// <summary>
        /// Lazily yields FormattedText found directly in the paragraph or one level inside a
        /// Hyperlink; other containers are not entered.
        /// </summary>
        public static IEnumerable<DocumentObjectModel.FormattedText> TraverseFormattedTexts(DocumentObjectModel.Paragraph para)
        {
            foreach (DocumentObjectModel.ParagraphElement pe in para.Elements)
            {
                var format = pe as DocumentObjectModel.FormattedText;
                if (format != null)
                    yield return format;
                else if (pe is DocumentObjectModel.Hyperlink)
                {
                    var hyperlink = (DocumentObjectModel.Hyperlink)pe;
                    foreach (DocumentObjectModel.ParagraphElement p in hyperlink.Elements)
                    {
                        var f = p as DocumentObjectModel.FormattedText;
                        if (f != null)
                            yield return f;
                    }
                }
            }
        }

        public static IEnumerable<DocumentObjectModel.Text> TraverseTexts(DocumentObjectModel.Paragraph para)
        {
            foreach (DocumentObjectModel.FormattedText f in TraverseFormattedTexts(para))
            {
                foreach (DocumentObjectModel.ParagraphElement pe in f.Elements)
                {
                    var text = pe as DocumentObjectModel.Text;
                    if (text != null)
                        yield return text;
                }
            }
        }
        
        /// <summary>
        /// Only runs of these classes are reversed by ReverseTexts.
        /// </summary>
        private static bool IsNeutralClass(BidiClass bidiClass)
        {
            return bidiClass == BidiClass.BoundaryNeutral ||
                   bidiClass == BidiClass.OtherNeutral || 
                   bidiClass == BidiClass.CommonSeparator ||
                   bidiClass == BidiClass.ParagraphSeparator ||
                   bidiClass == BidiClass.SegmentSeparator;
        }

        /// <summary>
        /// The first non-whitespace character across all runs decides the result; a paragraph that
        /// is empty or holds only whitespace gives false.
        /// </summary>
        public static bool StartsWithRtl(DocumentObjectModel.Paragraph paragraph)
        {
            foreach (DocumentObjectModel.Text text in TraverseTexts(paragraph))
            {
                for (int i = 0; i < text.Content.Length; i++)
                {
                    var c = text.Content[i];
                    if (!char.IsWhiteSpace(c))
                        return CharacterInfo.IsRtlStrong(text.Content, i);
                }
            }
            return false;
        }
    }
}
