/*
 * Walks a document model through the element visitor interface. It collects every font name and
 * color used, plus the list styles, list style instances and bullet pictures that list formatting
 * refers to. Each new font or color gets the next index in its dictionary in order of first
 * appearance, so the indices have no gaps, and a reused instance keeps its earlier entries.
 * Visit(DocumentModel) handles sections before styles, so resources met in content get lower
 * indices than those that appear only in styles. Elements with nothing to collect, such as
 * bookmarks, pictures, shapes, notes and comments, have empty Visit methods.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.Rtf
{
    internal sealed class RtfTableLoaderVisitor : IElementVisitor
    {
        public RtfTableLoaderVisitor()
        {
        }

        /// <summary>
        /// This maps each font name to its index, and the default string comparison makes names
        /// that differ only in case separate entries.
        /// </summary>
        public Dictionary<string, int> FontTable { get; private set; } = new Dictionary<string, int>();

        /// <summary>
        /// The table is seeded with the automatic color at 0, so the first real color found gets
        /// index 1.
        /// </summary>
        public Dictionary<Color, int> ColorTable { get; private set; } = new Dictionary<Color, int>{
            { RalsaLin.Office.Document.Color.Auto, 0 }
        };
        
        /// <summary>
        /// Gets a collection of list styles used in the document.
        /// </summary>
        public List<ListStyle> ListStyles { get; private set; } = new List<ListStyle>();

        /// <summary>
        /// Gets a collection of list instance used in the document.
        /// </summary>
        public List<ListStyleInstance> ListStyleInstances { get; private set; } = new List<ListStyleInstance>();

        /// <summary>
        /// Gets a collection of pictures used in list bullets defined in <see cref="ListLevelFormat.BulletPicture"/>.
        /// </summary>
        public List<Picture> ListPictures { get; private set; } = new List<Picture>();

        /// <summary>
        /// Sections are walked before styles, which decides the index order of the fonts and colors
        /// shared by both.
        /// </summary>
        public void Visit(DocumentModel document)
        {
            foreach (Section section in document.Sections)
            {
                section.Accept(this);
            }
            foreach (Style style in document.Styles)
            {
                this.VisitStyle(style);
            }
        }

        /// <summary>
        /// Page borders come first, then headers and footers, then the body blocks, and this fixes
        /// the order in which their colors are numbered.
        /// </summary>
        public void Visit(Section section)
        {
            this.VisitPageSetup(section.PageSetup);

            foreach (HeaderFooter headerFooter in section.HeadersFooters)
            {
                headerFooter.Accept(this);
            }

            foreach (Block block in section.Blocks)
            {
                block.Accept(this);
            }
        }

        public void Visit(HeaderFooter headerFooter)
        {
            foreach (Block block in headerFooter.Blocks)
            {
                block.Accept(this);
            }
        }

        /// <summary>
        /// Paragraph colors and list data are gathered before the character formats of the inlines.
        /// </summary>
        public void Visit(Paragraph paragraph)
        {
            this.VisitParagraphFormat(paragraph.ParagraphFormat);
            this.VisitListFormat(paragraph.ListFormat);

            foreach (Inline inline in paragraph.Inlines)
            {
                inline.Accept(this);
            }
        }

        /// <summary>
        /// Table background and border colors are added before any cell's, so a color used by both
        /// keeps the table's earlier index.
        /// </summary>
        public void Visit(Table table)
        {
            TableFormat format = table.TableFormat;
            this.AddColorDefinition(format.BackgroundColor);
            this.VisitMultipleBorders(format.Borders);

            foreach (TableRow row in table.Rows)
            {
                row.Accept(this);
            }
        }

        public void Visit(TableRow tableRow)
        {
            foreach (TableCell cell in tableRow.Cells)
            {
                cell.Accept(this);
            }
        }

        public void Visit(TableCell tableCell)
        {
            TableCellFormat format = tableCell.CellFormat;
            this.AddColorDefinition(format.BackgroundColor);
            this.VisitMultipleBorders(format.Borders);

            foreach (Block block in tableCell.Blocks)
            {
                block.Accept(this);
            }
        }

        public void Visit(BookmarkStart bookmarkStart)
        {
        }

        public void Visit(BookmarkEnd bookmarkEnd)
        {
        }

        /// <summary>
        /// A field contributes its own character format plus both its instruction and result
        /// inlines, so fonts that appear only in field codes are still listed.
        /// </summary>
        public void Visit(Field field)
        {
            this.VisitCharacterFormat(field.CharacterFormat);

            foreach (Inline inline in field.InstructionInlines)
            {
                inline.Accept(this);
            }
            foreach (Inline inline in field.ResultInlines)
            {
                inline.Accept(this);
            }
        }

        /// <summary>
        /// Only the displayed inlines of a hyperlink are visited.
        /// </summary>
        public void Visit(Hyperlink hyperlink)
        {
            foreach (Inline inline in hyperlink.DisplayInlines)
            {
                inline.Accept(this);
            }
        }

        public void Visit(TextBox textBox)
        {
            foreach (Block block in textBox.Blocks)
            {
                block.Accept(this);
            }
        }

        public void Visit(Picture picture)
        {
        }

        public void Visit(Group group)
        {
            foreach (DrawingElement drawing in group.DrawingsInternal)
            {
                drawing.Accept(this);
            }
        }

        public void Visit(PreservedDrawingElement preservedDrawingElement)
        {
        }

        public void Visit(Shape shape)
        {
        }

        public void Visit(Run run)
        {
            this.VisitCharacterFormat(run.CharacterFormat);
        }

        public void Visit(SpecialCharacter breakElement)
        {
        }

        /// <summary>
        /// A preserved inline still contributes the fonts and colors of its character format.
        /// </summary>
        public void Visit(PreservedInline preservedInline)
        {
            this.VisitCharacterFormat(preservedInline.CharacterFormat);
        }

        /// <summary>
        /// Each border's color goes through AddColorDefinition, which drops empty colors.
        /// </summary>
        private void VisitMultipleBorders(MultipleBorders borders)
        {
            foreach (SingleBorder border in borders)
            {
                this.AddColorDefinition(border.Color);
            }
        }

        private void VisitPageSetup(PageSetup pageSetup)
        {
            this.VisitMultipleBorders(pageSetup.PageBorders);
        }

        private void VisitParagraphFormat(ParagraphFormat paragraphFormat)
        {
            this.AddColorDefinition(paragraphFormat.BackgroundColor);
            this.VisitMultipleBorders(paragraphFormat.Borders);
        }

        /// <summary>
        /// Null or empty font names stay out of the font table, and each of the five colors is
        /// skipped when empty.
        /// </summary>
        private void VisitCharacterFormat(CharacterFormat characterFormat)
        {
            if (!string.IsNullOrEmpty(characterFormat.FontName))
            {
                this.AddFontDefinition(characterFormat.FontName);
            }

            // FontColor and HighlightColor are different. FontColor is defined by \cf control word.
            this.AddColorDefinition(characterFormat.FontColor);
            this.AddColorDefinition(characterFormat.BackgroundColor);
            this.AddColorDefinition(characterFormat.HighlightColor);
            this.AddColorDefinition(characterFormat.UnderlineColor);
            this.AddColorDefinition(characterFormat.Border.Color);
        }

        /// <summary>
        /// Only list items contribute. The instance, its style and any bullet picture are each
        /// added once, by List.Contains equality, and the current level's character format adds its
        /// fonts and colors.
        /// </summary>
        private void VisitListFormat(ListFormat listFormat)
        {
            if (listFormat.IsList)
            {
                ListStyleInstance styleInstance = listFormat.StyleInstance;
                if (!this.ListStyleInstances.Contains(styleInstance))
                {
                    this.ListStyleInstances.Add(styleInstance);
                }
                if (!this.ListStyles.Contains(styleInstance.style))
                {
                    this.ListStyles.Add(styleInstance.style);
                }

                if (listFormat.ListLevelFormat.BulletPicture != null && !this.ListPictures.Contains(listFormat.ListLevelFormat.BulletPicture))
                {
                    this.ListPictures.Add(listFormat.ListLevelFormat.BulletPicture);
                }

                this.VisitCharacterFormat(listFormat.ListLevelFormat.CharacterFormat);
            }
        }

        /// <summary>
        /// Paragraph, character and list styles are handled, and any other style type adds nothing.
        /// </summary>
        private void VisitStyle(Style style)
        {
            switch (style.StyleType)
            {
                case StyleType.Paragraph:
                    this.VisitParagraphStyle((ParagraphStyle)style);
                    break;

                case StyleType.Character:
                    this.VisitCharacterStyle((CharacterStyle)style);
                    break;

                case StyleType.List:
                    this.VisitListStyle((ListStyle)style);
                    break;
            }
        }

        /// <summary>
        /// A paragraph style contributes its paragraph, list and character formats in that order.
        /// </summary>
        private void VisitParagraphStyle(ParagraphStyle style)
        {
            this.VisitParagraphFormat(style.ParagraphFormat);
            this.VisitListFormat(style.ListFormat);
            this.VisitCharacterFormat(style.CharacterFormat);
        }

        private void VisitCharacterStyle(CharacterStyle style)
        {
            this.VisitCharacterFormat(style.CharacterFormat);
        }

        /// <summary>
        /// Every level of a list style is visited, not only the levels that paragraphs use.
        /// </summary>
        private void VisitListStyle(ListStyle style)
        {
            foreach (ListLevelFormat levelFormat in style.ListLevelFormats)
            {
                this.VisitCharacterFormat(levelFormat.CharacterFormat);
            }
        }

        /// <summary>
        /// Example: fonts A, B, A in that order give A at 0 and B at 1.
        /// </summary>
        private void AddFontDefinition(string fontName)
        {
            if (!this.FontTable.ContainsKey(fontName))
            {
                this.FontTable.Add(fontName, this.FontTable.Count);
            }
        }

        /// <summary>
        /// Empty colors are never added. Example: with Auto at 0, red, then blue, then red again
        /// gives red 1 and blue 2.
        /// </summary>
        private void AddColorDefinition(RalsaLin.Office.Document.Color color)
        {
            if (!color.IsEmpty && !this.ColorTable.ContainsKey(color))
            {
                this.ColorTable.Add(color, this.ColorTable.Count);
            }
        }

        /// <summary>
        /// A table of entries is walked as a container of blocks.
        /// </summary>
        public void Visit(TableOfEntries toc)
        {
            foreach (Block entry in toc.Entries)
            {
                entry.Accept(this);
            }
        }

        public void Visit(Note note)
        {
        }

        public void Visit(BlockContentControl blockContentControl)
        {
            foreach (Block block in blockContentControl.Blocks)
            {
                block.Accept(this);
            }
        }

        public void Visit(InlineContentControl inlineContentControl)
        {
            foreach (Inline content in inlineContentControl.Inlines)
            {
                content.Accept(this);
            }
        }

        public void Visit(Chart chart)
        {
        }

        public void Visit(CommentStart commentStart)
        {
        }

        public void Visit(CommentEnd commentEnd)
        {
        }

        public void Visit(Comment comment)
        {
        }

        public void Visit(MoveRangeSeparator moveRangeSeparator)
        {
        }

        public void Visit(AlignmentTab alignmentTab)
        {
        }
    }
}
