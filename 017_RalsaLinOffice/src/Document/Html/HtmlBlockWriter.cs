/*
 * Converts a document's block content (paragraphs, tables, tables of entries, block content
 * controls and drawing groups) into HTML elements through a shared XWriter. WriteBlocks walks a
 * block collection and wraps each run of consecutive paragraphs with identical side borders in one
 * bordered div. It hands every block to WriteBlock, which recurses for containers, passes tables
 * to HtmlTableWriter and leaves inline content to HtmlInlineWriter. A paragraph budget,
 * paragraphCounter, persists across all calls: each paragraph written without ignoreParagraphCount
 * lowers it, and once it is negative later blocks are skipped. The picture cache, sequential field
 * resolver, list items and note context are handed to the inline writer, so both writers work from
 * the same state.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.Rendering;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.OpenXml.Xml;
using Group = RalsaLin.Office.Document.Drawing.Group;
using Table = RalsaLin.Office.Document.Tables.Table;

namespace RalsaLin.Office.Document.Html
{
    internal class HtmlBlockWriter
    {
        /// <summary>
        /// Computed once in the constructor, before the inline writer is built, because both
        /// writers look up list labels from this same collection.
        /// </summary>
        private readonly ListItemCollection listItems;
        private readonly XWriter writer;
        private readonly HtmlSaveOptions options;
        private readonly HtmlTableWriter tableWriter;
        private readonly HtmlInlineWriter inlineWriter;
        /// <summary>
        /// Keyed by source stream and shared with the inline writer and
        /// HtmlPicturesExporter.GetPictureItem, so group backgrounds and inline pictures draw on
        /// one set of picture items.
        /// </summary>
        private readonly Dictionary<Stream, HtmlPictureItem> imageCache;

        private readonly Func<HtmlPictureItem, string> getPictureSrcPath;
        private readonly bool embedPictures;
        private readonly SequentialFieldResolver sequentialFieldResolver;
        private readonly NoteRenderingContext noteContext;

        /// <summary>
        /// Remaining paragraph budget; a negative value stops all further block output except calls
        /// made with ignoreParagraphCount.
        /// </summary>
        private int paragraphCounter;

        public HtmlBlockWriter(XWriter writer, Func<HtmlPictureItem, string> getPictureSrcPath, DocumentModel document, HtmlSaveOptions options,
            Dictionary<Stream, HtmlPictureItem> imageCache, int paragraphCounter, bool exportPictures, bool embedPictures, NoteRenderingContext noteContext)
        {
            listItems = document.CalculateListItems(false);

            this.writer = writer;
            this.options = options;
            this.paragraphCounter = paragraphCounter;
            this.imageCache = imageCache;
            this.embedPictures = embedPictures;

            this.getPictureSrcPath = getPictureSrcPath;
            sequentialFieldResolver = new SequentialFieldResolver(document);

            this.noteContext = noteContext;

            tableWriter = new HtmlTableWriter(writer, this, this.options);
            inlineWriter = new HtmlInlineWriter(writer, document, this.options, getPictureSrcPath, imageCache, exportPictures, embedPictures, listItems,
                sequentialFieldResolver, this.noteContext);
        }

        public int ParagraphCounter
        {
            get { return paragraphCounter; }
            set { paragraphCounter = value; }
        }

        /// <summary>
        /// Writes each block in order, stopping early once the budget is negative unless
        /// ignoreParagraphCount is set; ignoreSpaceAfter is passed down to every paragraph style
        /// and every nested collection.
        /// </summary>
        public void WriteBlocks(BlockCollection blocks, bool ignoreSpaceAfter = false, bool ignoreParagraphCount = false)
        {
            // Paragraphs still to be written inside the currently open border div; zero means no
            // div is open.
            var divBorderParagraphCount = 0;

            for (var blockIndex = 0; blockIndex < blocks.Count; blockIndex++)
            {
                if (!ignoreParagraphCount && paragraphCounter < 0)
                    break;

                var block = blocks[blockIndex];

                // A new group is looked for only when no div is open. For example, three
                // consecutive paragraphs with the same box border give 3: the div opens, each
                // paragraph is written with writeParagraphBorders false, and the count falls 3, 2,
                // 1, 0, closing the div after the third.
                if (divBorderParagraphCount == 0)
                {
                    MultipleBorders borders;
                    divBorderParagraphCount = GetDivBorderParagraphCount(blocks, blockIndex, out borders);

                    if (divBorderParagraphCount > 0)
                    {
                        writer.WriteStartElement("div");
                        writer.WriteAttribute("style", HtmlStyleUtility.GetBordersStyle(borders, null, true, true, true, true, true));
                    }
                }

                WriteBlock(block, divBorderParagraphCount == 0, ignoreSpaceAfter, ignoreParagraphCount);

                if (divBorderParagraphCount > 0)
                {
                    divBorderParagraphCount--;

                    if (divBorderParagraphCount == 0)
                        writer.WriteEndElement();
                }
            }

            // The loop can break on an exhausted budget while a div is still open; closing it here
            // keeps start and end elements balanced.
            if (divBorderParagraphCount > 0)
                writer.WriteEndElement();
        }

        /// <summary>
        /// Counts consecutive paragraphs from index whose left, top, right and bottom borders equal
        /// those of the first one, returning the first paragraph's borders. Returns 0 when styles
        /// are ignored, when the first block is not a paragraph, or when the first paragraph has no
        /// visible side border. Any non-paragraph block ends the count.
        /// </summary>
        private int GetDivBorderParagraphCount(BlockCollection blocks, int index, out MultipleBorders borders)
        {
            if (options.IgnoreStyles)
            {
                borders = null;
                return 0;
            }

            borders = null;
            var borderTypeLeft = default(SingleBorder);
            var borderTypeTop = default(SingleBorder);
            var borderTypeRight = default(SingleBorder);
            var borderTypeBottom = default(SingleBorder);

            var paragraphCount = 0;

            for (var i = index; i < blocks.Count; i++)
            {
                var block = blocks[i];

                if (block.ElementType != ElementType.Paragraph)
                    break;

                var paragraph = (Paragraph)block;
                var paragraphBorders = paragraph.ParagraphFormat.Borders;

                if (paragraphCount == 0)
                {
                    borders = paragraphBorders;
                    borderTypeLeft = borders[SingleBorderType.Left];
                    borderTypeTop = borders[SingleBorderType.Top];
                    borderTypeRight = borders[SingleBorderType.Right];
                    borderTypeBottom = borders[SingleBorderType.Bottom];

                    // A first paragraph whose four sides are all None ends the search with a count
                    // of 0, so no div is written.
                    if (borderTypeLeft.Style == BorderStyle.None && borderTypeTop.Style == BorderStyle.None &&
                        borderTypeRight.Style == BorderStyle.None && borderTypeBottom.Style == BorderStyle.None)
                        break;
                    
                    paragraphCount = 1;
                    continue;
                }

                if (paragraphBorders[SingleBorderType.Left] != borderTypeLeft || paragraphBorders[SingleBorderType.Top] != borderTypeTop ||
                    paragraphBorders[SingleBorderType.Right] != borderTypeRight || paragraphBorders[SingleBorderType.Bottom] != borderTypeBottom)
                    break;

                paragraphCount++;
            }

            // A lone bordered paragraph gets no div; because the count is 0, WriteBlock is called
            // with writeParagraphBorders true and its own style carries the borders.
            if (paragraphCount == 1)
            {
                borders = null;
                paragraphCount = 0;
            }

            return paragraphCount;
        }

        private void WriteBlock(Block block, bool writeParagraphBorders, bool ignoreSpaceAfter = false, bool ignoreParagraphCount = false)
        {
            if (!ignoreParagraphCount && paragraphCounter < 0)
                return;

            inlineWriter.ResetTabs();

            switch (block.ElementType)
            {
                case ElementType.Paragraph:
                    // The decrement comes before writing. With a budget of 2, two paragraphs are
                    // written and the third lowers it to -1, so that paragraph is dropped and
                    // every later block is skipped. Tables are not counted here; they only receive
                    // the flag.
                    if (!ignoreParagraphCount && --paragraphCounter < 0)
                        break;

                    WriteParagraph((Paragraph)block, writeParagraphBorders, ignoreSpaceAfter);
                    break;

                case ElementType.Table:
                    tableWriter.WriteTable((Table)block, ignoreParagraphCount);
                    break;

                // Container blocks recurse through WriteBlocks, so their paragraphs draw on the
                // same budget and also get border grouping.
                case ElementType.TableOfEntries:
                    var tableOfEntries = (TableOfEntries)block;
                    WriteBlocks(tableOfEntries.Entries, ignoreSpaceAfter, ignoreParagraphCount);
                    break;

                case ElementType.BlockContentControl:
                    var blockContentControl = (BlockContentControl)block;
                    WriteBlocks(blockContentControl.Blocks, ignoreSpaceAfter, ignoreParagraphCount);
                    break;
            }
        }

        private void WriteParagraph(Paragraph paragraph, bool writeParagraphBorders, bool ignoreSpaceAfter)
        {
            // The resolver is told about the paragraph before any of its inlines are written.
            sequentialFieldResolver.ParagraphStarted(paragraph);

            var paragraphFormat = paragraph.ParagraphFormat;
            var listFormat = paragraph.ListFormat;

            var styleName = paragraphFormat.Style;
            const string headingStyleName = "heading ";

            var outlineLevel = 0;
            // The style name must be exactly "heading " plus one character, and that character's
            // code minus '0' must be 1 to 6. "heading 3" gives outlineLevel 3 and an h3 element,
            // while "heading 7" or "heading 10" falls back to p. outlineLevel is assigned inside
            // the condition, only after the earlier checks pass.
            if (options.UseSemanticElements && styleName != null && styleName.Name.Length == headingStyleName.Length + 1 &&
                styleName.Name.StartsWith(headingStyleName, StringComparison.Ordinal) && (outlineLevel = styleName.Name[headingStyleName.Length] - '0') >= 1 && outlineLevel <= 6)
            {
                var tag = "h" + outlineLevel;

                writer.WriteStartElement(tag);
            }
            else
                writer.WriteStartElement("p");

            var paragraphHighestFontSize = 0.0;

            // The highest font size is computed only for Multiple line spacing other than 1;
            // otherwise 0 is passed to the style writer.
            if (paragraphFormat.LineSpacingRule == LineSpacingRule.Multiple && paragraphFormat.LineSpacing != 1)
                paragraphHighestFontSize = GetParagraphHighestFontSize(paragraph.Inlines, paragraph.CharacterFormatForParagraphMark.Size);

            // Only an empty paragraph whose paragraph mark is hidden is flagged hidden.
            var hidden = paragraph.Inlines.Count == 0 && paragraph.CharacterFormatForParagraphMark.Hidden;

            if (!options.IgnoreStyles)
                HtmlStyleWriter.WriteParagraphStyle(writer, paragraphFormat, writeParagraphBorders, ignoreSpaceAfter, paragraphHighestFontSize, hidden);

            if (paragraphFormat.RightToLeft)
                writer.WriteAttribute("dir", "rtl");

            // The list label goes inside the same element, ahead of the paragraph's own inlines.
            if (listFormat.IsList)
                WriteListItem(listItems.GetListItem(paragraph), paragraphFormat);

            if (paragraph.Inlines.Count > 0)
            {
                foreach (var inline in paragraph.Inlines)
                {
                    // Drawing groups are written as block-level divs instead of going through the
                    // inline writer.
                    var group = inline as Group;
                    if (group != null)
                        WriteGroupDiv(group);
                    else
                        inlineWriter.WriteInline(inline, paragraphFormat);
                }
            }
            else
                writer.WriteRaw("<span>&nbsp;</span>");

            writer.WriteEndElement(); // p, h1, h2, h3, h4, h5, h6
        }

        /// <summary>
        /// Takes the group's first drawing, when it is a picture, as the div background through
        /// WriteDivStyle and GetDivBackgroundSource. Only the blocks of text boxes are then written
        /// inside the div; other drawings are not written here.
        /// </summary>
        private void WriteGroupDiv(Group group)
        {
            writer.WriteStartElement("div");

            Picture groupPicture = null;
            var firstDrawing = group.Drawings.ElementAt(0) as Picture;
            if (firstDrawing != null)
                groupPicture = firstDrawing;

            HtmlStyleWriter.WriteDivStyle(writer, group, groupPicture, GetDivBackgroundSource);

            for (var i = 0; i < group.Drawings.Count(); i++)
            {
                var textbox = group.Drawings.ElementAt(i) as TextBox;
                if (textbox != null)
                    WriteBlocks(textbox.Blocks);
            }
            
            writer.WriteEndElement();
        }

        /// <summary>
        /// Returns null for TIFF pictures, so no background is produced. Otherwise returns a
        /// url(...) value using the caller's path callback, or, when pictures are embedded, a
        /// quoted base64 data URI built from the picture bytes and the media type of its encoding
        /// format.
        /// </summary>
        private string GetDivBackgroundSource(Picture picture)
        {
            var pictureItem = HtmlPicturesExporter.GetPictureItem(imageCache, picture);
            if (pictureItem.EncodingFormat == BitmapEncodingFormat.Tiff)
                return null;

            if (!embedPictures)
                return "url(\"" + getPictureSrcPath(pictureItem) + "\")";

            var mediaType = pictureItem.EncodingFormat.GetMediaType();
            var pictureData = Convert.ToBase64String(pictureItem.PictureBytes);

            return "\"data:" + mediaType + ";base64," + pictureData + "\"";
        }

        /// <summary>
        /// Finds the largest character size among runs and fields, looking inside hyperlinks
        /// through their display inlines; other inline types are ignored. For example, runs of 11
        /// and 14 give 14. A paragraph with only pictures, or only zero sizes, gives defaultValue,
        /// which is the paragraph mark size.
        /// </summary>
        private static double GetParagraphHighestFontSize(InlineCollection inlines, double defaultValue)
        {
            var max = 0.0;

            foreach (var inline in inlines)
            {
                switch (inline.ElementType)
                {
                    case ElementType.Field:
                        var field = (Field)inline;
                        if (max < field.CharacterFormat.Size)
                            max = field.CharacterFormat.Size;
                        break;
                    case ElementType.Run:
                        var run = (Run)inline;
                        if (max < run.CharacterFormat.Size)
                            max = run.CharacterFormat.Size;
                        break;
                    case ElementType.Hyperlink:
                        var hyperlink = (Hyperlink)inline;
                        var hlMax = GetParagraphHighestFontSize(hyperlink.DisplayInlines, defaultValue);
                        if (max < hlMax)
                            max = hlMax;
                        break;
                }
            }

            return max == 0 ? defaultValue : max;
        }

        /// <summary>
        /// Writes the computed list item's inlines through the inline writer, using the paragraph's
        /// format.
        /// </summary>
        private void WriteListItem(ListItem listItem, ParagraphFormat paragraphFormat)
        {
            foreach (var inline in listItem.Inlines)
                inlineWriter.WriteInline(inline, paragraphFormat);
        }
    }
}
