/*
 * Turns inline document elements into OpenDocument text XML through an OdtXmlTextWriter.
 * WriteInlines walks a sequence and passes each element to WriteInline, which switches on the
 * element type. Each case either writes the element directly or hands it to the field, drawing or
 * block writers. Hyperlinks, notes and comments recurse back into inline or block writing for
 * their content. The shared OdtWriterContext holds a comment counter and a comment-to-index map,
 * so a comment's start must be written before its end. Runs become optionally styled spans whose
 * text is split so that spaces survive ODF whitespace collapsing.
 */
using RalsaLin.Document;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.OpenDocument.Processing;
using System.Collections.Generic;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class InlineContentWriter
    {
        #region From DocumentObjectModel

        private static void WriteA(OdtXmlTextWriter writer, OdtWriterContext context, Hyperlink hyperlink)
        {
            // Bookmark targets get a leading '#', the ODF form of a reference within the same
            // document, so address "Intro" becomes href "#Intro"; other addresses pass through
            // unchanged.
            string value = hyperlink.IsBookmarkLink ? "#" + hyperlink.Address : hyperlink.Address;
            writer.StartElement("text:a").WithAttribute("xlink:href", value).WithAttribute("office:target-frame-name", "_top").WithAttribute("xlink:show", "replace");
            WriteInlines(writer, context, hyperlink.DisplayInlines);
            writer.EndElement();
        }

        private static void WriteBookmarkEnd(OdtXmlTextWriter writer, BookmarkEnd bookmarkEnd)
        {
            writer.StartElement("text:bookmark-end").WithAttribute("text:name", bookmarkEnd.Name).EndElement();
        }

        private static void WriteBookmarkStart(OdtXmlTextWriter writer, BookmarkStart bookmarkStart)
        {
            writer.StartElement("text:bookmark-start").WithAttribute("text:name", bookmarkStart.Name).EndElement();
        }

        private static void WriteNote(OdtXmlTextWriter writer, OdtWriterContext context, Note note)
        {
            // The note sits inside a text:span, and its citation is written before its body. The
            // two EndElement calls close the note first and then the span.
            writer.StartElement("text:span");
            writer.StartElement("text:note").WithAttribute("text:note-class", note.NoteType.FromNoteType());
            WriteNoteCitation(writer, note);
            WriteNoteBody(writer, context, note);
            writer.EndElement();
            writer.EndElement();
        }

        private static void WriteNoteBody(OdtXmlTextWriter writer, OdtWriterContext context, Note note)
        {
            writer.StartElement("text:note-body");
            BlockContentWriter.WriteBlocks(writer, context, note.Blocks);
            writer.EndElement();
        }

        private static void WriteNoteCitation(OdtXmlTextWriter writer, Note note)
        {
            writer.StartElement("text:note-citation").WithInnerText(note.CustomMark).EndElement();
        }

        private static void WriteOfficeAnnotation(OdtXmlTextWriter writer, OdtWriterContext context, CommentStart commentStart)
        {
            // Post-increment hands out 0, 1, 2 and so on, in the order comment starts are written.
            // Storing the index against the comment lets WriteOfficeAnnotationEnd emit the same
            // office:name, which is how ODF pairs an annotation with its end.
            int commentIndex = context.CommentCounter++;
            var comment = commentStart.Comment;
            context.CommentIndexes[comment] = commentIndex;
            writer.StartElement("office:annotation").WithAttribute("office:name", commentIndex);
            writer.WriteSimpleElement("dc:creator", comment.Author);
            // The "s" format gives the sortable yyyy-MM-ddTHH:mm:ss pattern, and the invariant
            // culture keeps the output the same on every machine locale.
            writer.WriteSimpleElement("dc:date", string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:s}", comment.Date));
            writer.WriteSimpleElement("meta:creator-initials", comment.Initials);
            BlockContentWriter.WriteBlocks(writer, context, comment.Blocks);
            writer.EndElement();
        }

        private static void WriteOfficeAnnotationEnd(OdtXmlTextWriter writer, OdtWriterContext context, CommentEnd commentEnd)
        {
            // Reads the index stored when this comment's start was written, so the CommentStart
            // must appear earlier in the stream.
            int commentIndex = context.CommentIndexes[commentEnd.Comment];
            writer.StartElement("office:annotation-end").WithAttribute("office:name", commentIndex).EndElement();
        }

        /// <summary>
        /// ODF collapses repeated spaces and drops leading ones, so the text is written plainly
        /// where that loses nothing and is otherwise split around text:s elements. Take "a   b "
        /// (three inner spaces, one trailing). There are no leading spaces, one trailing space, and
        /// the core is "a   b". At i=2 the second space is found, so "a " is written. The inner
        /// scan finds 'b' at j=2, which writes text:s c=2 and moves i to 3. startIndex 4 then
        /// yields "b", and a bare text:s covers the trailing space.
        /// </summary>
        private static void WriteRunText(OdtXmlTextWriter writer, string text)
        {
            if (string.IsNullOrEmpty(text))
                return;

            // With no double space and no space at either end, nothing would be lost, so the text
            // is written as is.
            if (!text.Contains("  ") && text[0] != ' ' && text[text.Length - 1] != ' ')
            {
                writer.WithInnerText(text);
                return;
            }

            int spaceCount = 0;
            for (int i = 0; i < text.Length; i++)
            {
                if (text[i] != ' ')
                    break;

                spaceCount++;
            }
            // A text made only of spaces becomes a single text:s. Returning here also keeps the
            // Substring below from getting a negative length, since the leading and trailing
            // counts would each cover the whole text.
            if (spaceCount == text.Length)
            {
                WriteWhitespace(writer, text.Length);
                return;
            }

            int endSpaceCount = 0;
            for (int i = 0; i < text.Length; i++)
            {
                if (text[text.Length - i - 1] != ' ')
                    break;

                endSpaceCount++;
            }
            if (spaceCount != 0 || endSpaceCount != 0)
                text = text.Substring(spaceCount, text.Length - spaceCount - endSpaceCount);
            if (spaceCount != 0)
                WriteWhitespace(writer, spaceCount);

            int startIndex = 0;
            for (int i = 1; i < text.Length; i++)
            {
                // A space preceded by a space starts a run to encode. The text up to and including
                // the first space is written as ordinary text, and the rest of the run goes into
                // text:s.
                if (text[i] == ' ' && text[i - 1] == ' ')
                {
                    string substring = text.Substring(startIndex, i - startIndex);
                    writer.WithInnerText(substring);

                    for (int j = 1; j + i < text.Length; j++)
                    {
                        if (text[j + i] != ' ')
                        {
                            WriteWhitespace(writer, j);

                            // We subtract 1 to compensate the i++ in the for loop:
                            i += j - 1;
                            break;
                        }
                    }

                    // Plus 1 is added for the space remaining in the substring:
                    startIndex = i + 1;
                }
            }
            // Writes whatever follows the last space run, or the whole core when no run was found.
            if (startIndex < text.Length)
                writer.WithInnerText(text.Substring(startIndex));
            if (endSpaceCount != 0)
                WriteWhitespace(writer, endSpaceCount);
        }

        private static void WriteSpecialCharacter(OdtXmlTextWriter writer, SpecialCharacter specialCharacter)
        {
            // Only tabs and line breaks produce output; any other special character type writes
            // nothing.
            switch (specialCharacter.CharacterType)
            {
                case SpecialCharacterType.Tab:
                    writer.WriteEmptyElement("text:tab");
                    break;
                case SpecialCharacterType.LineBreak:
                    writer.WriteEmptyElement("text:line-break");
                    break;
            }
        }

        private static void WriteWhitespace(OdtXmlTextWriter writer, int characterCount)
        {
            // The flag limits text:c to counts above one, and ODF reads a text:s without text:c as
            // a single space.
            writer.StartElement("text:s").WithAttribute("text:c", characterCount, characterCount > 1).EndElement();
        }

        /// <summary>
        /// Element types not listed in the switch write nothing.
        /// </summary>
        public static void WriteInline(OdtXmlTextWriter writer, OdtWriterContext context, Element element)
        {
            switch (element.ElementType)
            {
                case ElementType.Field:
                    FieldContentWriter.WriteField(writer, context, (Field)element);
                    break;
                case ElementType.Group:
                    DrawingContentWriter.WriteGroup(writer, context, (Group)element);
                    break;
                case ElementType.Hyperlink:
                    WriteA(writer, context, (Hyperlink)element);
                    break;
                case ElementType.InlineContentControl:
                    // A content control adds no XML of its own; only its inlines are written.
                    WriteInlines(writer, context, ((InlineContentControl)element).Inlines);
                    break;
                case ElementType.Note:
                    WriteNote(writer, context, (Note)element);
                    break;
                case ElementType.Picture:
                    var picture = (Picture)element;
                    if (picture.ShapeType == ShapeType.Frame)
                        DrawingContentWriter.WriteFrame(writer, context, (Picture)element);
                    else
                        DrawingContentWriter.WriteShape(writer, context, picture);
                    break;
                case ElementType.TextBox:
                    var textBox = (TextBox)element;
                    // A drop-cap text box holding exactly one paragraph, which holds exactly one
                    // Run, is written as a plain span of that run instead of a frame. Any other
                    // content falls through to WriteFrame.
                    if (textBox.TextFrameFormat?.DropCap == "drop" && textBox.Blocks.Count == 1)
                    {
                        var paragraph = textBox.Blocks[0] as Paragraph;
                        if (paragraph != null && paragraph.Inlines.Count == 1)
                        {
                            var run = paragraph.Inlines[0] as Run;
                            if (run != null)
                            {
                                WriteSpan(writer, context, run);
                                break;
                            }
                        }
                    }
                    DrawingContentWriter.WriteFrame(writer, context, textBox);
                    break;
                case ElementType.Shape:
                    DrawingContentWriter.WriteShape(writer, context, (Shape)element);
                    break;
                case ElementType.Run:
                    WriteSpan(writer, context, (Run)element);
                    break;
                case ElementType.SpecialCharacter:
                    WriteSpecialCharacter(writer, (SpecialCharacter)element);
                    break;
                case ElementType.BookmarkStart:
                    WriteBookmarkStart(writer, (BookmarkStart)element);
                    break;
                case ElementType.BookmarkEnd:
                    WriteBookmarkEnd(writer, (BookmarkEnd)element);
                    break;
                case ElementType.CommentStart:
                    WriteOfficeAnnotation(writer, context, (CommentStart)element);
                    break;
                case ElementType.CommentEnd:
                    WriteOfficeAnnotationEnd(writer, context, (CommentEnd)element);
                    break;
            }
        }
        #endregion

        #region From MixedTextManipulation

        /// <summary>
        /// A null sequence writes nothing; otherwise elements are written in sequence order.
        /// </summary>
        public static void WriteInlines(OdtXmlTextWriter writer, OdtWriterContext context, IEnumerable<Inline> inlines)
        {
            if (inlines == null)
                return;

            foreach (var inline in inlines)
            {
                WriteInline(writer, context, inline);
            }
        }

        public static void WriteSpan(OdtXmlTextWriter writer, OdtWriterContext context, Run run, System.Action beforeInnerAction = null, System.Action afterInnerAction = null)
        {
            // A style name registered for this exact character format wins. The run's character
            // style is used only outside tables (TableDepth 0), and only when it is not the
            // default style.
            string styleName = context.CharacterFormatStyleNames.GetValueOrDefault(run.CharacterFormat);
            if (styleName == null && context.TableDepth == 0)
            {
                var characterStyle = run.CharacterFormat.Style;
                if (characterStyle?.Default == false)
                    styleName = context.GetMappedStyleName(characterStyle.Name);
            }
            if (styleName != null)
                writer.StartElement("text:span").WithAttribute("text:style-name", styleName);
            // The callbacks let a caller add XML before and after the text. When a style name
            // exists this XML lands inside the span; otherwise it goes at the current level.
            beforeInnerAction?.Invoke();

            WriteRunText(writer, run.Text);

            afterInnerAction?.Invoke();
            if (styleName != null)
                writer.EndElement();
        }
        #endregion
    }
}
