/*
 * Turns block-level content (paragraphs, tables, tables of entries, block content controls and
 * grouped text boxes) into HTML elements through an XWriter. WriteBlocks walks a block collection
 * and wraps each run of consecutive paragraphs that share the same four borders in one bordered
 * div. WriteBlock then sends each block to paragraph writing, to an HtmlTableWriter, or back into
 * WriteBlocks. Inline content goes to one HtmlInlineWriter, which shares this writer's image
 * cache, list items, sequential field resolver and note context. A paragraph counter drops by one
 * for each paragraph written, and once it is negative it stops further output unless a call asks
 * to ignore it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.Tables;
using RalsaLin.OpenXml.Xml;
using RalsaLin.Drawing.Imaging;
using System.IO;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Rendering;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Fields;
using External.Fixed.Structure;

namespace RalsaLin.Document.Html
{
    // <summary>
    // Writes a list of block elements to HTML.
    // </summary>
    internal class HtmlBlockWriter
    {
        /// <summary>
        /// Computed once in the constructor and passed to the inline writer, so list labels here
        /// and inline output use the same numbering.
        /// </summary>
        private readonly ListItemCollection listItems;
        private readonly XWriter writer;
        private readonly HtmlSaveOptions options;
        private readonly HtmlTableWriter tableWriter;
        private readonly HtmlInlineWriter inlineWriter;
        private readonly Dictionary<Stream, HtmlPictureItem> imageCache;
        private readonly Func<HtmlPictureItem, string> getPictureSrcPath;
        private readonly bool embedPictures;
        private readonly SequentialFieldResolver sequentialFieldResolver;
        private readonly NoteRenderingContext noteContext;

        /// <summary>
        /// Remaining paragraph budget, decremented before each counted paragraph; once it goes
        /// below zero, WriteBlocks and WriteBlock write nothing more unless ignoreParagraphCount is
        /// set.
        /// </summary>
        private int paragraphCounter;
        public int ParagraphCounter
        {
            get { return paragraphCounter; }
            set { paragraphCounter = value; }
        }

        public HtmlBlockWriter(XWriter writer, Func<HtmlPictureItem, string> getPictureSrcPath, DocumentModel document, HtmlSaveOptions options, Dictionary<Stream, HtmlPictureItem> imageCache, int paragraphCounter, bool exportPictures, bool embedPictures, NoteRenderingContext noteContext)
        {
            listItems = document.CalculateListItems(false);
            this.writer = writer;
            this.options = options;
            this.paragraphCounter = paragraphCounter;
            this.imageCache = imageCache;
            this.embedPictures = embedPictures;
            this.getPictureSrcPath = getPictureSrcPath;
            this.sequentialFieldResolver = new SequentialFieldResolver(document);
            this.noteContext = noteContext;

            // The table writer receives this block writer as well as the shared XWriter and
            // options.
            this.tableWriter = new HtmlTableWriter(writer, this, this.options);
            this.inlineWriter = new HtmlInlineWriter(writer, document, this.options, getPictureSrcPath, imageCache, exportPictures, embedPictures, listItems, sequentialFieldResolver, noteContext);
        }

        #region Write block elements

        /// <summary>
        /// ignoreSpaceAfter is passed down to every paragraph, and ignoreParagraphCount lets
        /// callers write content without using up or checking the budget.
        /// </summary>
        public void WriteBlocks(BlockCollection blocks, bool ignoreSpaceAfter = false, bool ignoreParagraphCount = false)
        {
            // Number of blocks still belonging to the currently open bordered div; zero means no
            // div is open.
            int wrappedParagraphs = 0;
            for (int i = 0; i < blocks.Count; i++)
            {
                // Checked before every block, so once the budget is used up the rest of the
                // collection is skipped.
                if (!ignoreParagraphCount && paragraphCounter < 0)
                    break;

                Block block = blocks[i];
                // A new group is only looked for when none is open, so bordered divs never nest.
                // Example: four paragraphs with equal borders at index 0 give 4, a div opens, and
                // it closes after the fourth block.
                if (wrappedParagraphs == 0)
                {
                    MultipleBorders borders;
                    wrappedParagraphs = GetDivBorderParagraphCount(blocks, i, out borders);
                    if (wrappedParagraphs > 0)
                    {
                        writer.WriteStartElement("div");
                        writer.WriteAttribute("style", HtmlStyleUtility.GetBordersStyle(borders, null, true, true, true, true, true));
                    }
                }

                // A paragraph writes its own borders only when it is not inside a div, so the same
                // border is not drawn twice.
                WriteBlock(block, wrappedParagraphs == 0, ignoreSpaceAfter, ignoreParagraphCount);

                if (wrappedParagraphs > 0)
                {
                    wrappedParagraphs--;
                    if (wrappedParagraphs == 0)
                        writer.WriteEndElement();
                }
            }

            // Closes a div left open when the loop broke early because the budget ran out.
            if (wrappedParagraphs > 0)
                writer.WriteEndElement();
        }

        /// <summary>
        /// Returns how many consecutive paragraphs from index share the first paragraph's left,
        /// top, right and bottom borders, and gives those borders through the out parameter. It
        /// returns 0 when styles are ignored, when the block at index is not a paragraph, when that
        /// paragraph has no border style on any side, or when only one paragraph matches.
        /// </summary>
        private int GetDivBorderParagraphCount(BlockCollection blocks, int index, out MultipleBorders borders)
        {
            if (options.IgnoreStyles)
            {
                borders = null;
                return 0;
            }

            borders = null;
            SingleBorder leftBorder = new SingleBorder();
            SingleBorder topBorder = new SingleBorder();
            SingleBorder rightBorder = new SingleBorder();
            SingleBorder bottomBorder = new SingleBorder();

            int count = 0;
            for (int i = index; i < blocks.Count; i++)
            {
                Block block = blocks[i];
                // A table or any other non-paragraph block ends the run.
                if (block.ElementType != ElementType.Paragraph)
                    break;

                MultipleBorders paragraphBorders = ((Paragraph)block).ParagraphFormat.Borders;

                if (count == 0)
                {
                    borders = paragraphBorders;
                    leftBorder = borders[SingleBorderType.Left];
                    topBorder = borders[SingleBorderType.Top];
                    rightBorder = borders[SingleBorderType.Right];
                    bottomBorder = borders[SingleBorderType.Bottom];

                    if (leftBorder.Style == BorderStyle.None && topBorder.Style == BorderStyle.None && rightBorder.Style == BorderStyle.None && bottomBorder.Style == BorderStyle.None)
                        break;

                    count = 1;
                }
                else
                {
                    // Later paragraphs are compared side by side with the first paragraph's
                    // borders, and any difference ends the run.
                    if (paragraphBorders[SingleBorderType.Left] != leftBorder ||
                        paragraphBorders[SingleBorderType.Top] != topBorder ||
                        paragraphBorders[SingleBorderType.Right] != rightBorder ||
                        paragraphBorders[SingleBorderType.Bottom] != bottomBorder)
                        break;

                    count++;
                }
            }
            // A lone bordered paragraph is not wrapped, so its borders are written on the
            // paragraph itself. Example: a bordered paragraph followed by a plain one gives count
            // 1, which becomes 0.
            if (count == 1)
            {
                borders = null;
                count = 0;
            }
            return count;
        }

        private void WriteBlock(Block block, bool writeParagraphBorders, bool ignoreSpaceAfter = false, bool ignoreParagraphCount = false)
        {
            if (!ignoreParagraphCount && paragraphCounter < 0)
                return;

            // Tab state is reset before every block, so tabs from the previous block do not carry
            // over.
            inlineWriter.ResetTabs();

            switch (block.ElementType)
            {
                case ElementType.Paragraph:
                    // The decrement comes before the write. With a budget of 2, the first
                    // paragraph leaves 1, the second leaves 0, and the third reaches -1 and is
                    // skipped.
                    if (!ignoreParagraphCount && --paragraphCounter < 0)
                        return;
                    WriteParagraph((Paragraph)block, writeParagraphBorders, ignoreSpaceAfter);
                    return;
                case ElementType.Table: tableWriter.WriteTable((Table)block, ignoreParagraphCount); return;
                // Tables of entries and block content controls recurse and share the same counter.
                // Element types not listed here produce no output.
                case ElementType.TableOfEntries: WriteBlocks(((TableOfEntries)block).Entries, ignoreSpaceAfter, ignoreParagraphCount); return;
                case ElementType.BlockContentControl: WriteBlocks(((BlockContentControl)block).Blocks, ignoreSpaceAfter, ignoreParagraphCount); return;
            }
        }

        #endregion

        #region Write paragraph

        private void WriteParagraph(Paragraph paragraph, bool writeParagraphBorders, bool ignoreSpaceAfter)
        {
            // The resolver is told about every paragraph before any of its inlines are written.
            sequentialFieldResolver.ParagraphStarted(paragraph);

            ParagraphFormat paragraphFormat = paragraph.ParagraphFormat;
            ListFormat listFormat = paragraph.ListFormat;
            ParagraphStyle style = paragraphFormat.Style;
            string styleMask = "heading ";

            int headingIndex;
            string tagName;
            // The style name must be exactly "heading " plus one character, and that character's
            // code minus 48 (the code of '0') gives the level. Example: "heading 3" gives '3' (51)
            // - 48 = 3, so the tag is h3. Names such as "heading 7" and "heading 10" fall back to
            // p.
            if (options.UseSemanticElements && style != null && style.Name.Length == styleMask.Length + 1
                && style.Name.StartsWith(styleMask, StringComparison.Ordinal) && (headingIndex = ((int)style.Name[styleMask.Length] - 48)) >= 1 && headingIndex <= 6)
            {
                tagName = "h" + headingIndex;
            }
            else tagName = "p";

            writer.WriteStartElement(tagName);

            // Only with multiple line spacing other than 1 is the largest font size in the
            // paragraph computed; otherwise the style writer gets 0.
            double defaultSize = 0;
            if (paragraphFormat.LineSpacingRule == LineSpacingRule.Multiple && paragraphFormat.LineSpacing != 1)
                defaultSize = GetParagraphHighestFontSize(paragraph.Inlines, paragraph.CharacterFormatForParagraphMark.Size);

            // An empty paragraph whose paragraph mark is hidden is flagged so the style writer can
            // fix its height.
            bool fixParagraphHeight = paragraph.Inlines.Count == 0 && paragraph.CharacterFormatForParagraphMark.Hidden;

            if (!options.IgnoreStyles)
                HtmlStyleWriter.WriteParagraphStyle(writer, paragraphFormat, writeParagraphBorders, ignoreSpaceAfter, defaultSize, fixParagraphHeight);
            
            // The rtl direction is written even when styles are ignored.
            if (paragraphFormat.RightToLeft)
                writer.WriteAttribute("dir", "rtl");

            // The list label is written as inlines ahead of the paragraph content.
            if (listFormat.IsList)
                WriteListItem(listItems.GetListItem(paragraph), paragraphFormat);

            if (paragraph.Inlines.Count > 0)
            {
                foreach (Inline inline in paragraph.Inlines)
                {
                    // Groups are written as nested divs instead of going through the inline
                    // writer.
                    Group group = inline as Group;
                    if (group != null)
                    {
                        WriteGroupDiv(group);
                        continue;
                    }
                    inlineWriter.WriteInline(inline, paragraphFormat);
                }
            }
            else
            {
                // An empty paragraph gets a non-breaking space so it still takes up a line in the
                // HTML.
                writer.WriteRaw("<span>&nbsp;</span>");
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// The first drawing, if it is a picture, becomes the div background, and the blocks of
        /// every text box are written through WriteBlocks. They share the paragraph counter and may
        /// open their own bordered divs. ElementAt(0) needs the group to hold at least one drawing.
        /// </summary>
        private void WriteGroupDiv(Group group)
        {
            writer.WriteStartElement("div");

            Picture background = null;
            Picture maybePicture = group.Drawings.ElementAt(0) as Picture;
            if (maybePicture != null)
                background = maybePicture;

            HtmlStyleWriter.WriteDivStyle(writer, group, background, GetDivBackgroundSource);

            for (int i = 0; i < group.Drawings.Count(); i++)
            {
                TextBox textbox = group.Drawings.ElementAt(i) as TextBox;
                if (textbox != null)
                    WriteBlocks(textbox.Blocks);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Callback for the style writer. It returns null when the picture has no encoding format.
        /// Otherwise it returns url("...") built from getPictureSrcPath, or a quoted base64 data
        /// URI when pictures are embedded.
        /// </summary>
        private string GetDivBackgroundSource(Picture picture)
        {
            HtmlPictureItem pictureItem = HtmlPicturesExporter.GetPictureItem(imageCache, picture);
            if (pictureItem.EncodingFormat == BitmapEncodingFormat.None)
                return null;
            if (!embedPictures)
            {
                string srcPath = getPictureSrcPath(pictureItem);
                return "url(\"" + srcPath + "\")";
            }

            string contentType = pictureItem.EncodingFormat.GetMediaType();
            string base64Data = Convert.ToBase64String(pictureItem.PictureBytes);
            return "\"data:" + contentType + ";base64," + base64Data + "\"";
        }

        /// <summary>
        /// Takes the largest size among runs, fields and, recursively, hyperlink display inlines,
        /// and ignores other inline types. Example: runs of 11 and 14 plus a hyperlink run of 16
        /// give 16. With no sized inlines the paragraph mark's size is returned.
        /// </summary>
        private static double GetParagraphHighestFontSize(InlineCollection inlines, double defaultValue)
        {
            double size = 0;
            foreach (Inline il in inlines)
            {
                switch (il.ElementType)
                {
                  case ElementType.Field:
                    {
                      Field field = (Field)il;
                      if (size < field.CharacterFormat.Size)
                          size = field.CharacterFormat.Size;
                      break;
                    }
                  case ElementType.Run:
                    {
                      Run run = (Run)il;
                      if (size < run.CharacterFormat.Size)
                          size = run.CharacterFormat.Size;
                      break;
                    }
                  case ElementType.Hyperlink:
                    {
                      double value = GetParagraphHighestFontSize(((Hyperlink)il).DisplayInlines, defaultValue);
                      if (size < value)
                          size = value;
                      break;
                    }
                }
            }
            return size != 0 ? size : defaultValue;
        }

        private void WriteListItem(ListItem listItem, ParagraphFormat paragraphFormat)
        {
            // Writes the calculated label inlines with the paragraph's format, so they are styled
            // like the paragraph text.
            foreach (Inline inline in listItem.Inlines)
                inlineWriter.WriteInline(inline, paragraphFormat);
        }

        #endregion
    }
}
