/*
 * Reads the inline children of an ODF text element into document inlines. ReadInlines is the
 * dispatcher: it walks the children and yields OdtInline values, sending text, drawings, comments,
 * links, bookmarks, notes, spaces, spans and fields to their own readers. Hyperlinks and spans
 * call back into ReadInlines for their nested content, so nesting is handled by recursion. Comment
 * starts and ends are tied together through context.Comments, keyed by annotation name, so an
 * annotation must be read before the end marker that names it.
 */
namespace RalsaLin.Document.OpenDocument.Processing
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    using RalsaLin.Document.OpenDocument.Models;
    using RalsaLin.Document.OpenDocument.Styles;

    static internal class InlineContentReader
    {
        /// <summary>
        /// Builds a Comment from the annotation's author, date, initials and paragraphs, and
        /// registers it under its name when there is one so that a later annotation end can find
        /// it. An unnamed comment is still returned, but no end marker can refer to it.
        /// </summary>
        static CommentStart ReadAnnotation(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var comment = new Comment(context.Document);

            if (reader.TryGetAttribute("office:name", out string name))
                context.Comments[name] = comment;

            foreach (string part in reader.ReadChildren())
            {
                switch (part)
                {
                    case "dc:creator":
                        comment.Author = reader.ReadInnerText();
                        break;
                    case "dc:date":
                        // The date text goes through DateTime.Parse, which uses the current
                        // culture.
                        comment.Date = DateTime.Parse(reader.ReadInnerText());
                        break;
                    case "meta:creator-initials":
                        comment.Initials = reader.ReadInnerText();
                        break;
                    case "text:p":
                        // The paragraph's out value is discarded; only the block is kept in the
                        // comment.
                        var paragraph = BlockContentReader.ReadParagraph(reader, context, false, out int? _);
                        comment.Blocks.Add(paragraph);
                        break;
                }
            }

            return new CommentStart(context.Document, comment);
        }

        /// <summary>
        /// Looks the comment up by the name registered in ReadAnnotation; with no name attribute,
        /// the end marker carries a null comment.
        /// </summary>
        static CommentEnd ReadAnnotationEnd(OdtXmlTextReader reader, OdtReaderContext context)
        {
            Comment comment = null;

            if (reader.TryGetAttribute("office:name", out string name))
                comment = context.Comments[name];

            return new CommentEnd(context.Document, comment);
        }

        /// <summary>
        /// Returns a sequence instead of one inline because a link without an address yields its
        /// contents unwrapped.
        /// </summary>
        static IEnumerable<Inline> ReadHyperlink(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string href = null;
            string title = null;

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "xlink:href":
                        href = attribute.Value;
                        break;
                    case "office:title":
                        title = attribute.Value;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }
            // The title stands in for a missing address. A leading '#' marks a link to a bookmark
            // and is stripped, so "#Intro" becomes "Intro" with IsBookmarkLink set.
            if (string.IsNullOrEmpty(href))
                href = title;

            var bookmark = !string.IsNullOrEmpty(href) && href[0] == '#';

            // A bare "#" leaves an empty address after stripping, so it also takes the
            // plain-inline path below.
            if (bookmark)
                href = href.Substring(1);

            // Text pieces from the nested content are wrapped in Runs so that the result holds
            // only Inline objects.
            var inlines = ReadInlines(reader, context)
                .Select(x => x.Inline ?? new Run(context.Document, x.Text));

            // A link with no address keeps its text as plain inlines, since a hyperlink needs one.
            if (string.IsNullOrWhiteSpace(href))
                return inlines.ToList();

            var hyperlink = new Hyperlink(context.Document, href, inlines)
            {
                IsBookmarkLink = bookmark
            };

            return new[] { hyperlink };
        }

        /// <summary>
        /// Only text:name is read; without it the bookmark start gets a null name, and
        /// ReadBookmarkEnd behaves the same way.
        /// </summary>
        static BookmarkStart ReadBookmarkStart(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var name = default(string);

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:name":
                        name = attribute.Value;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            return new BookmarkStart(context.Document, name);
        }

        static BookmarkEnd ReadBookmarkEnd(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var name = default(string);

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:name":
                        name = attribute.Value;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            return new BookmarkEnd(context.Document, name);
        }

        /// <summary>
        /// Reads the note class and its children into a Note. The citation text becomes the custom
        /// mark: when a notes configuration exists for this class and the citation is an integer,
        /// the number is rendered in the configured number style; otherwise the raw citation text
        /// is kept.
        /// </summary>
        static Note ReadNote(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var type = default(string);

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:note-class":
                        type = attribute.Value;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            var noteType = type.ToNoteType();
            var markText = default(string);
            var blocks = new List<Block>();

            foreach (string part in reader.ReadChildren())
            {
                switch (part)
                {
                    case "text:note-citation":

                        var  noteCitation = reader.ReadInnerText();

                        // Example: citation "3" is parsed to 3 and written out in the
                        // configuration's number format, while "*" fails to parse and is kept as
                        // it is.
                        if (context.NotesConfigurations.TryGetValue(type, out OdtNotesConfiguration notesConfiguration)
                        && int.TryParse(noteCitation, out int mark))
                        {
                            var numberStyle = notesConfiguration.NumFormat.ToNumberStyle();
                            markText = mark.ToNumberStyledText(numberStyle);
                        }
                        else
                            markText = noteCitation;

                        break;
                    case "text:note-body":
                        // ToList reads the note body at once, inside the child loop, so the reader
                        // has consumed it before the loop moves on.
                        blocks.AddRange(BlockContentReader.ReadBlocks(reader, context).Select(x => x.Block).ToList());
                        break;
                }
            }

            return new Note(context.Document, noteType, blocks)
            {
                CustomMark = markText
            };
        }

        /// <summary>
        /// Turns a text:s element into literal spaces: text:c gives the count, and a zero, negative
        /// or missing count leaves one space. Example: text:c="4" yields four spaces.
        /// </summary>
        static string ReadString(OdtXmlTextReader reader)
        {
            var repeatCount = 1;

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:c":
                        var count = int.Parse(attribute.Value);
                        if (count > 0)
                            repeatCount = count;
                        break;
                }
            }

            return new string(' ', repeatCount);
        }

        /// <summary>
        /// Reads a span's nested inlines into an OdtTextSpan in document order, merging text pieces
        /// and inline objects, then applies the span's text style.
        /// </summary>
        static OdtTextSpan ReadSpan(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var span = new OdtTextSpan(context.Document);
            var styleName = default(string);

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:style-name":
                        styleName = attribute.Value;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            foreach (var inline in ReadInlines(reader, context))
            {
                if (inline.Inline == null)
                    span.Merge(inline.Text);
                else
                    span.Merge(inline.Inline);
            }

            // The style's character format is set on the span and merged into each Run and Field
            // inside it. Each format's data is cloned, merged with the style data, then set back.
            // An unknown style name leaves the inlines as they were read.
            if (styleName != null && context.TextStyles.TryGetValue(styleName, out OdtTextStyle style))
            {
                span.CharacterFormatData = style.CharacterFormatData;

                // Only Runs and Fields take the span's format here; other inlines, such as shapes
                // or bookmarks, are left unchanged.
                var runs = span.Inlines.OfType<Run>().Select(x => x.CharacterFormat);
                var fields = span.Inlines.OfType<Field>().Select(x => x.CharacterFormat);
                var formats = runs.Concat(fields);

                foreach (var format in formats)
                {
                    var data = format.Data.Clone();

                    data.Merge(style.CharacterFormatData);
                    format.SetData(data);
                }
            }

            return span;
        }

        /// <summary>
        /// A lazy iterator: each child is read only as the caller enumerates, so the caller must
        /// consume it while the reader is still on the parent element.
        /// </summary>
        static public IEnumerable<OdtInline> ReadInlines(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var part in reader.ReadChildren())
            {
                switch (part)
                {
                    // A null part name is treated as text, and reader.Value becomes a text-only
                    // OdtInline.
                    case null:
                        yield return reader.Value.ToOdtInline();
                        break;
                    case "draw:connector":
                        yield return DrawingContentReader.ReadConnector(reader, context).ToOdtInline();
                        break;
                    case "draw:custom-shape":
                        // A custom shape that is not a Drawing.Shape yields nothing.
                        if (DrawingContentReader.ReadCustomShape(reader, context) is Drawing.Shape shape)
                            yield return shape.ToOdtInline();
                        break;
                    case "draw:frame":
                        yield return DrawingContentReader.ReadFrame(reader, context).ToOdtInline();
                        break;
                    case "draw:g":
                        yield return DrawingContentReader.ReadGroup(reader, context).ToOdtInline();
                        break;

                    case "office:annotation":
                        yield return InlineContentReader.ReadAnnotation(reader, context).ToOdtInline();
                        break;
                    case "office:annotation-end":
                        yield return InlineContentReader.ReadAnnotationEnd(reader, context).ToOdtInline();
                        break;
                    // A hyperlink may expand to several inlines, so each one is yielded in turn.
                    case "text:a":
                        foreach (var inline in InlineContentReader.ReadHyperlink(reader, context))
                            yield return inline.ToOdtInline();
                        break;
                    case "text:bookmark-start":
                        yield return InlineContentReader.ReadBookmarkStart(reader, context).ToOdtInline();
                        break;
                    case "text:bookmark-end":
                        yield return InlineContentReader.ReadBookmarkEnd(reader, context).ToOdtInline();
                        break;
                    case "text:line-break":
                        yield return new SpecialCharacter(context.Document, SpecialCharacterType.LineBreak).ToOdtInline();
                        break;
                    case "text:note":
                        yield return InlineContentReader.ReadNote(reader, context).ToOdtInline();
                        break;
                    case "text:s":
                        yield return InlineContentReader.ReadString(reader).ToOdtInline();
                        break;
                    case "text:span":
                        // Only the span's inner inlines are yielded, not the span itself; its
                        // style has already been pushed into their Runs and Fields by ReadSpan.
                        foreach (var inline in InlineContentReader.ReadSpan(reader, context).Inlines)
                            yield return inline.ToOdtInline();
                        break;
                    case "text:tab":
                        yield return new SpecialCharacter(context.Document, SpecialCharacterType.Tab).ToOdtInline();
                        break;
                    default:
                        // Any other element name goes to FieldContentReader; when that returns no
                        // Field, the element yields no inline.
                        if (FieldContentReader.ReadField(reader, context, part) is Field field)
                            yield return field.ToOdtInline();

                        break;
                }
            }
        }
    }
}
