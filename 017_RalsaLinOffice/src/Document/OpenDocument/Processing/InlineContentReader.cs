/*
 * Reads the inline content of OpenDocument text elements into model inlines. ReadInlines walks the
 * current element's children and dispatches on each name: text nodes, shapes, comments,
 * hyperlinks, bookmarks, notes, spaces, spans, breaks and tabs. Any other name goes to the field
 * reader, and results are yielded lazily as OdtInline wrappers. Hyperlinks and spans read their
 * children by calling ReadInlines recursively, while notes and comments call back into the block
 * reader. Comments are shared through context.Comments, so an annotation start must be read before
 * the end that names it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class InlineContentReader
    {
        #region Private methods

        /// <summary>
        /// Registers the new comment under its office:name before reading children, so the matching
        /// annotation-end can find it. A later start with the same name replaces the entry.
        /// </summary>
        private static CommentStart ReadAnnotation(OdtXmlTextReader reader, OdtReaderContext context)
        {
            Comment comment = new Comment(context.Document);
            string commentId;
            if (reader.TryGetAttribute("office:name", out commentId))
            {
                context.Comments[commentId] = comment;
            }

            foreach (string elementName in reader.ReadChildren())
            {
                switch (elementName)
                {
                    case "dc:creator":
                        comment.Author = reader.ReadInnerText();
                        break;
                    case "dc:date":
                        // DateTime.Parse interprets the date text using the current culture.
                        comment.Date = DateTime.Parse(reader.ReadInnerText());
                        break;
                    case "meta:creator-initials":
                        comment.Initials = reader.ReadInnerText();
                        break;
                    // Each paragraph becomes a block of the comment, and the parent paragraph
                    // style id it returns is discarded.
                    case "text:p":
                        int? parentParagraphStyleId;
                        comment.Blocks.Add(BlockContentReader.ReadParagraph(reader, context, false, out parentParagraphStyleId));
                        break;
                }
            }

            return new CommentStart(context.Document, comment);
        }

        /// <summary>
        /// Without office:name the end marker refers to no comment (null).
        /// </summary>
        private static CommentEnd ReadAnnotationEnd(OdtXmlTextReader reader, OdtReaderContext context)
        {
            Comment comment = null;
            string commentId;
            if (reader.TryGetAttribute("office:name", out commentId))
            {
                comment = context.Comments[commentId];
            }
            return new CommentEnd(context.Document, comment);
        }

        /// <summary>
        /// The target comes from xlink:href, falling back to office:title when the href is empty or
        /// missing.
        /// </summary>
        private static Hyperlink ReadHyperlink(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string url = null;
            string title = null;
            foreach (KeyValuePair<string, string> pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "xlink:href":
                        url = pair.Value;
                        break;
                    case "office:title":
                        title = pair.Value;
                        break;
                    default:
                        pair.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            if (string.IsNullOrEmpty(url))
                url = title;

            // A leading '#' marks a link to a bookmark inside the document: "#Intro" becomes
            // "Intro" with IsBookmarkLink set.
            bool isBookmarkLink = url[0] == '#';
            if (isBookmarkLink)
                url = url.Substring(1);

            // The link's children are read recursively, and text-only entries become runs so the
            // hyperlink holds only inlines.
            IEnumerable<Inline> inlines = ReadInlines(reader, context).Select(x => x.Inline ?? new Run(context.Document, x.Text));
            return new Hyperlink(context.Document, url, inlines)
            {
                IsBookmarkLink = isBookmarkLink
            };
        }

        /// <summary>
        /// Only text:name is used, and without it the name stays null; ReadBookmarkEnd reads its
        /// name the same way.
        /// </summary>
        private static BookmarkStart ReadBookmarkStart(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            foreach (KeyValuePair<string, string> pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "text:name":
                        name = pair.Value;
                        break;
                    default:
                        pair.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            return new BookmarkStart(context.Document, name);
        }

        private static BookmarkEnd ReadBookmarkEnd(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            foreach (KeyValuePair<string, string> pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "text:name":
                        name = pair.Value;
                        break;
                    default:
                        pair.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            return new BookmarkEnd(context.Document, name);
        }

        /// <summary>
        /// The note type comes from text:note-class, and the same class name later selects the
        /// notes configuration for the citation.
        /// </summary>
        private static Note ReadNote(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string className = null;
            foreach (KeyValuePair<string, string> pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "text:note-class":
                        className = pair.Value;
                        break;
                    default:
                        pair.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }
            NoteType noteType = className.ToNoteType();

            string customMark = null;
            var blocks = new List<Block>();
            foreach (string elementName in reader.ReadChildren())
            {
                switch (elementName)
                {
                    case "text:note-citation":
                        string number = reader.ReadInnerText();
                        OdtNotesConfiguration notesConfiguration;
                        int value;
                        // The citation is reformatted only when a configuration exists for this
                        // class and the text parses as an integer; it then uses that
                        // configuration's number format. Otherwise the citation text is kept as
                        // is, e.g. "*" stays "*".
                        if (context.NotesConfigurations.TryGetValue(className, out notesConfiguration) && int.TryParse(number, out value))
                        {
                            NumberStyle numberStyle = notesConfiguration.NumFormat.ToNumberStyle();
                            customMark = value.ToNumberStyledText(numberStyle);
                        }
                        else
                        {
                            customMark = number;
                        }
                        break;
                    case "text:note-body":
                        // Body blocks are unwrapped and collected at once with ToList.
                        blocks.AddRange(BlockContentReader.ReadBlocks(reader, context).Select(x => x.Block).ToList());
                        break;
                }
            }

            return new Note(context.Document, noteType, blocks)
            {
                CustomMark = customMark
            };
        }

        /// <summary>
        /// Turns text:s into spaces, with text:c giving the count: 3 gives three spaces, and with
        /// no text:c there is one.
        /// </summary>
        private static string ReadString(OdtXmlTextReader reader)
        {
            int spaceCount = 1;
            foreach (KeyValuePair<string, string> pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "text:c":
                        spaceCount = int.Parse(pair.Value);
                        break;
                }
            }
            return new string(' ', spaceCount);
        }

        /// <summary>
        /// Reads a text:span into a temporary span: its children are merged in as text or inlines,
        /// and then the named text style is applied. ReadInlines yields the span's inlines one by
        /// one, so the span itself never reaches the model.
        /// </summary>
        private static OdtTextSpan ReadSpan(OdtXmlTextReader reader, OdtReaderContext context)
        {
            OdtTextSpan textSpan = new OdtTextSpan(context.Document);
            string textStyleName = null;
            foreach (KeyValuePair<string, string> pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "text:style-name":
                        textStyleName = pair.Value;
                        break;
                    default:
                        pair.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            foreach (OdtInline odtInline in ReadInlines(reader, context))
            {
                if (odtInline.Inline == null)
                    textSpan.Merge(odtInline.Text);
                else
                    textSpan.Merge(odtInline.Inline);
            }

            OdtTextStyle textStyle;
            // A missing or unknown style name leaves the span and its inlines as read.
            if (textStyleName != null)
            {
                if (context.TextStyles.TryGetValue(textStyleName, out textStyle))
                {
                    textSpan.CharacterFormatData = textStyle.CharacterFormatData;
                    // Only runs and fields get the style; other inlines keep their format. Each
                    // child's format data is cloned, merged with the style's data and set back on
                    // that child.
                    foreach (CharacterFormat characterFormat in textSpan.Inlines.OfType<Run>().Select(x => x.CharacterFormat)
                        .Concat(textSpan.Inlines.OfType<Field>().Select(x => x.CharacterFormat)))
                    {
                        CharacterFormatData newChangeTrackingModeData = characterFormat.Data.Clone();
                        newChangeTrackingModeData.Merge(textStyle.CharacterFormatData);
                        characterFormat.SetData(newChangeTrackingModeData);
                    }
                }
            }

            return textSpan;
        }

        #endregion

        #region Internal methods

        /// <summary>
        /// Being an iterator, it reads nothing until the sequence is enumerated. Each yielded item
        /// comes from the child element just reached.
        /// </summary>
        public static IEnumerable<OdtInline> ReadInlines(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (string elementName in reader.ReadChildren())
            {
                switch (elementName)
                {
                    #region Text

                    // A null name marks a text node. Its value becomes a text-only entry, which
                    // callers recognise by a null Inline.
                    case null:
                        yield return reader.Value.ToOdtInline();
                        break;

                    #endregion
                    #region Shapes

                    case "draw:connector":
                        yield return DrawingContentReader.ReadConnector(reader, context).ToOdtInline();
                        break;
                    case "draw:custom-shape":
                        Shape shape = DrawingContentReader.ReadCustomShape(reader, context);
                        // A custom shape that yields null is skipped; the other shape readers'
                        // results are yielded without a check.
                        if (shape == null)
                            break;
                        yield return shape.ToOdtInline();
                        break;
                    case "draw:frame":
                        yield return DrawingContentReader.ReadFrame(reader, context).ToOdtInline();
                        break;
                    case "draw:g":
                        yield return DrawingContentReader.ReadGroup(reader, context).ToOdtInline();
                        break;

                    #endregion
                    #region Other

                    case "office:annotation":
                        yield return ReadAnnotation(reader, context).ToOdtInline();
                        break;
                    case "office:annotation-end":
                        yield return ReadAnnotationEnd(reader, context).ToOdtInline();
                        break;
                    case "text:a":
                        yield return ReadHyperlink(reader, context).ToOdtInline();
                        break;
                    case "text:bookmark-start":
                        yield return ReadBookmarkStart(reader, context).ToOdtInline();
                        break;
                    case "text:bookmark-end":
                        yield return ReadBookmarkEnd(reader, context).ToOdtInline();
                        break;
                    case "text:line-break":
                        yield return new SpecialCharacter(context.Document, SpecialCharacterType.LineBreak).ToOdtInline();
                        break;
                    case "text:note":
                        yield return ReadNote(reader, context).ToOdtInline();
                        break;
                    case "text:s":
                        yield return ReadString(reader).ToOdtInline();
                        break;
                    case "text:span":
                        // Span contents are flattened, so each styled inline is yielded on its
                        // own.
                        foreach (Inline inline in ReadSpan(reader, context).Inlines)
                            yield return inline.ToOdtInline();
                        break;
                    case "text:tab":
                        yield return new SpecialCharacter(context.Document, SpecialCharacterType.Tab).ToOdtInline();
                        break;
                    default:
                        // Any other element name is offered to the field reader, and a null result
                        // skips that element.
                        Field field = FieldContentReader.ReadField(reader, context, elementName);
                        if (field == null)
                            break;
                        yield return field.ToOdtInline();
                        break;
                    #endregion
                }
            }
        }

        #endregion
    }
}
