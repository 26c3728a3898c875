/*
 * Turns the inline elements of a document model into ODF text XML through an OdtXmlTextWriter.
 * WriteInline dispatches on each element's ElementType; hyperlinks and inline content controls
 * feed their children back through WriteInlines, while notes and comments hand their block content
 * to BlockContentWriter.WriteBlocks. Runs become optional styled spans, and WriteRunText splits
 * their text so that runs of spaces and leading or trailing spaces are written as text:s elements.
 * Comment output shares state in the context: each CommentStart must be written before its
 * CommentEnd, because the end element reads the index the start stored.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class InlineContentWriter
    {
        private static void WriteA(OdtXmlTextWriter writer, OdtWriterContext context, Hyperlink hyperlink)
        {
            // A bookmark target gets a leading '#' so it resolves inside the document; for
            // example, Address "intro" is written as "#intro", while other addresses pass through
            // unchanged.
            var address = hyperlink.IsBookmarkLink ? '#' + hyperlink.Address : hyperlink.Address;
            writer.StartElement("text:a")
                .WithAttribute("xlink:href", address)
                .WithAttribute("office:target-frame-name", "_top")
                .WithAttribute("xlink:show", "replace");
            // The link's display content is written inside the text:a element by recursing through
            // the same inline dispatcher, so links may contain any supported inline.
            WriteInlines(writer, context, hyperlink.DisplayInlines);
            writer.EndElement();
        }

        private static void WriteBookmarkEnd(OdtXmlTextWriter writer, BookmarkEnd bookmarkEnd)
        {
            writer.StartElement("text:bookmark-end")
                .WithAttribute("text:name", bookmarkEnd.Name)
                .EndElement();
        }

        private static void WriteBookmarkStart(OdtXmlTextWriter writer, BookmarkStart bookmarkStart)
        {
            writer.StartElement("text:bookmark-start")
                .WithAttribute("text:name", bookmarkStart.Name)
                .EndElement();
        }

        /// <summary>
        /// The note is wrapped in a text:span holding one text:note, whose citation is written
        /// before its body; the two EndElement calls close the note first and then the span.
        /// </summary>
        private static void WriteNote(OdtXmlTextWriter writer, OdtWriterContext context, Note note)
        {
            writer.StartElement("text:span");
            writer.StartElement("text:note")
                .WithAttribute("text:note-class", note.NoteType.FromNoteType());
            WriteNoteCitation(writer, note);
            WriteNoteBody(writer, context, note);
            writer.EndElement();
            writer.EndElement();
        }

        private static void WriteNoteBody(OdtXmlTextWriter writer, OdtWriterContext context, Note note)
        {
            writer.StartElement("text:note-body");
            // Note content is block level, so it goes through the block writer, which can in turn
            // reach back into this class for the paragraphs' inlines.
            BlockContentWriter.WriteBlocks(writer, context, note.Blocks);
            writer.EndElement();
        }

        private static void WriteNoteCitation(OdtXmlTextWriter writer, Note note)
        {
            writer.StartElement("text:note-citation")
                .WithInnerText(note.CustomMark)
                .EndElement();
        }

        private static void WriteOfficeAnnotation(OdtXmlTextWriter writer, OdtWriterContext context, CommentStart commentStart)
        {
            // The counter is post-incremented, so the first comment gets index 0. The index is
            // recorded per comment so that the matching CommentEnd writes the same office:name and
            // pairs with this annotation.
            var index = context.CommentCounter++;
            var comment = commentStart.Comment;
            context.CommentIndexes[comment] = index;
            writer.StartElement("office:annotation")
                .WithAttribute("office:name", index);
            writer.WriteSimpleElement("dc:creator", comment.Author);
            // The "s" format gives the sortable yyyy-MM-ddTHH:mm:ss form, and the invariant
            // culture keeps the output the same on every machine.
            writer.WriteSimpleElement("dc:date", string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:s}", comment.Date));
            writer.WriteSimpleElement("meta:creator-initials", comment.Initials);
            BlockContentWriter.WriteBlocks(writer, context, comment.Blocks);
            writer.EndElement();
        }

        private static void WriteOfficeAnnotationEnd(OdtXmlTextWriter writer, OdtWriterContext context, CommentEnd commentEnd)
        {
            // This reads the index stored by WriteOfficeAnnotation, so it depends on that
            // comment's CommentStart having been written earlier in the same context.
            var index = context.CommentIndexes[commentEnd.Comment];
            writer.StartElement("office:annotation-end")
                .WithAttribute("office:name", index)
                .EndElement();
        }

        /// <summary>
        /// Spaces are written as text:s elements because ODF collapses runs of spaces and drops
        /// leading ones. Only the first space of an inner run stays literal.
        /// </summary>
        private static void WriteRunText(OdtXmlTextWriter writer, string text)
        {
            if (string.IsNullOrEmpty(text))
            {
                return;
            }
            // Text with no double space and no space at either end needs no splitting and is
            // written as-is.
            if (!text.Contains("  ") && text[0] != ' ' && text[text.Length - 1] != ' ')
            {
                writer.WithInnerText(text);
                return;
            }
            var numberOfLeadingSpaces = 0;
            for (var index = 0; index < text.Length; index++)
            {
                if (text[index] != ' ')
                {
                    break;
                }
                numberOfLeadingSpaces++;
            }
            // A run made only of spaces becomes a single text:s; for "   " that is one element
            // with a count of 3, and the trailing scan is skipped.
            if (numberOfLeadingSpaces == text.Length)
            {
                WriteWhitespace(writer, text.Length);
                return;
            }
            var numberOfTrailingSpaces = 0;
            for (var index = 0; index < text.Length; index++)
            {
                if (text[text.Length - index - 1] != ' ')
                {
                    break;
                }
                numberOfTrailingSpaces++;
            }
            if (numberOfLeadingSpaces != 0 || numberOfTrailingSpaces != 0)
            {
                // Both ends are trimmed here so the middle loop only sees inner spaces; the
                // trimmed counts are written as text:s before and after it.
                text = text.Substring(numberOfLeadingSpaces, text.Length - numberOfLeadingSpaces - numberOfTrailingSpaces);
            }
            if (numberOfLeadingSpaces != 0)
            {
                WriteWhitespace(writer, numberOfLeadingSpaces);
            }
            var startIndex = 0;
            // Example "a   b": at index 2 two spaces meet, so "a " is written, the inner loop
            // finds 'b' at remaining 2 and writes text:s with count 2, index moves to 3 and
            // startIndex to 4, and "b" is written after the loop.
            for (var index = 1; index < text.Length; index++)
            {
                if (text[index] == ' ' && text[index - 1] == ' ')
                {
                    var substring = text.Substring(startIndex, index - startIndex);
                    writer.WithInnerText(substring);
                    // Trailing spaces were removed above, so this scan always reaches a non-space
                    // character before the end of the text.
                    for (var remaining = 1; remaining + index < text.Length; remaining++)
                    {
                        if (text[remaining + index] != ' ')
                        {
                            WriteWhitespace(writer, remaining);
                            index += remaining - 1;
                            break;
                        }
                    }
                    startIndex = index + 1;
                }
            }
            if (startIndex < text.Length)
            {
                writer.WithInnerText(text.Substring(startIndex));
            }
            if (numberOfTrailingSpaces != 0)
            {
                WriteWhitespace(writer, numberOfTrailingSpaces);
            }
        }

        private static void WriteSpecialCharacter(OdtXmlTextWriter writer, SpecialCharacter specialCharacter)
        {
            // Only line breaks and tabs produce output; any other special character type writes
            // nothing.
            switch (specialCharacter.CharacterType)
            {
                case SpecialCharacterType.LineBreak:
                    writer.WriteEmptyElement("text:line-break");
                    return;
                case SpecialCharacterType.Tab:
                    writer.WriteEmptyElement("text:tab");
                    break;
            }
        }

        private static void WriteWhitespace(OdtXmlTextWriter writer, int characterCount)
        {
            writer.StartElement("text:s")
                .WithAttribute("text:c", characterCount, characterCount > 1)
                .EndElement();
        }

        public static void WriteInline(OdtXmlTextWriter writer, OdtWriterContext context, Element element)
        {
            switch (element.ElementType)
            {
                case ElementType.Field:
                    FieldContentWriter.WriteField(writer, context, (Field)element);
                    return;
                case ElementType.Group:
                    DrawingContentWriter.WriteGroup(writer, context, (RalsaLin.Office.Document.Drawing.Group)element);
                    return;
                case ElementType.Hyperlink:
                    WriteA(writer, context, (Hyperlink)element);
                    return;
                case ElementType.InlineContentControl:
                    WriteInlines(writer, context, ((CustomMarkups.InlineContentControl)element).Inlines);
                    return;
                case ElementType.Note:
                    WriteNote(writer, context, (Note)element);
                    return;
                case ElementType.Picture:
                    var picture = (Picture)element;
                    // Rectangular pictures are written as frames, and every other shape type goes
                    // to the shape writer.
                    if (picture.ShapeType == ShapeType.Rectangle)
                    {
                        DrawingContentWriter.WriteFrame(writer, context, (Picture)element);
                        return;
                    }
                    DrawingContentWriter.WriteShape(writer, context, picture);
                    return;
                case ElementType.TextBox:
                    var textBox = (TextBox)element;
                    // A drop-cap text box holding exactly one paragraph with exactly one run is
                    // reduced to that run's span instead of a frame; any other text box is written
                    // as a frame.
                    if (textBox.TextFrameFormat?.DropCap == "drop" && textBox.Blocks.Count == 1 &&
                        textBox.Blocks[0] is Paragraph paragraph && paragraph.Inlines.Count == 1 &&
                        paragraph.Inlines[0] is Run run)
                    {
                        WriteSpan(writer, context, run);
                        return;
                    }
                    DrawingContentWriter.WriteFrame(writer, context, textBox);
                    return;
                case ElementType.Shape:
                    DrawingContentWriter.WriteShape(writer, context, (RalsaLin.Office.Document.Drawing.Shape)element);
                    return;
                case ElementType.Run:
                    WriteSpan(writer, context, (Run)element);
                    return;
                case ElementType.SpecialCharacter:
                    WriteSpecialCharacter(writer, (SpecialCharacter)element);
                    return;
                case ElementType.BookmarkStart:
                    WriteBookmarkStart(writer, (BookmarkStart)element);
                    return;
                case ElementType.BookmarkEnd:
                    WriteBookmarkEnd(writer, (BookmarkEnd)element);
                    return;
                case ElementType.CommentStart:
                    WriteOfficeAnnotation(writer, context, (CommentStart)element);
                    return;
                case ElementType.CommentEnd:
                    WriteOfficeAnnotationEnd(writer, context, (CommentEnd)element);
                    return;
                // Element types not listed here are skipped without output.
                default:
                    return;
            }
        }

        public static void WriteInlines(OdtXmlTextWriter writer, OdtWriterContext context, IEnumerable<Inline> inlines)
        {
            // A null sequence is treated as empty, so callers may pass inline collections that
            // were never set.
            if (inlines == null)
            {
                return;
            }
            foreach (var inline in inlines)
            {
                WriteInline(writer, context, inline);
            }
        }

        public static void WriteSpan(OdtXmlTextWriter writer, OdtWriterContext context, Run run, System.Action beforeInnerAction = null, System.Action afterInnerAction = null)
        {
            // A format that already has a generated style name uses it. Otherwise, outside tables
            // only, a non-default character style is mapped by name. Inside a table, an unmapped
            // format gets no span.
            var styleName = context.CharacterFormatStyleNames.GetValueOrDefault(run.CharacterFormat);
            if (styleName == null && context.TableDepth == 0)
            {
                var style = run.CharacterFormat.Style;
                if (style?.Default == false)
                {
                    styleName = context.GetMappedStyleName(style.Name);
                }
            }
            if (styleName != null)
            {
                writer.StartElement("text:span")
                    .WithAttribute("text:style-name", styleName);
            }
            // The before and after callbacks run inside the span, when there is one, so that
            // content a caller injects shares the run's style.
            beforeInnerAction?.Invoke();
            WriteRunText(writer, run.Text);
            afterInnerAction?.Invoke();
            if (styleName != null)
            {
                writer.EndElement();
            }
        }
    }
}
