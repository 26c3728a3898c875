/*
 * Walks a document model and collects, in first-seen order, the fonts, colors, list styles, list
 * style instances and bullet pictures that its content and styles use. Each font or color gets an
 * index equal to its table's size when it was first added. Color.Auto is pre-seeded at index 0, so
 * indexes stay dense. Visit(DocumentModel) covers sections first, then the document's styles.
 * Container elements pass the visitor down to their children, and elements with nothing to collect
 * have empty visit methods.
 */
using System.Collections.Generic;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Rtf
{
	internal sealed class RtfTableLoaderVisitor : IElementVisitor
	{
		#region Helper methods

		/// <summary>
		/// Only the border colors are collected.
		/// </summary>
		void VisitMultipleBorders(MultipleBorders borders)
		{
			foreach (SingleBorder border in borders)
			{
				AddColorDefinition(border.Color);
			}
		}

		void VisitPageSetup(PageSetup pageSetup)
		{
			VisitMultipleBorders(pageSetup.PageBorders);
		}

		void VisitParagraphFormat(ParagraphFormat paragraphFormat)
		{
			AddColorDefinition(paragraphFormat.BackgroundColor);
			VisitMultipleBorders(paragraphFormat.Borders);
		}

		void VisitCharacterFormat(CharacterFormat characterFormat)
		{
			// Null or empty font names are not registered.
			if (!string.IsNullOrEmpty(characterFormat.FontName))
				AddFontDefinition(characterFormat.FontName);

			AddColorDefinition(characterFormat.FontColor);
			AddColorDefinition(characterFormat.BackgroundColor);
			AddColorDefinition(characterFormat.HighlightColor);
			AddColorDefinition(characterFormat.UnderlineColor);
			AddColorDefinition(characterFormat.Border.Color);
		}

		void VisitListFormat(ListFormat listFormat)
		{
			// Only paragraphs or styles that are actually in a list contribute list data.
			if (!listFormat.IsList)
				return;

			// The instance, its style and any bullet picture are each added once. The check uses
			// the lists' own Contains.
			ListStyleInstance listStyleInstance = listFormat.StyleInstance;
			if (!ListStyleInstances.Contains(listStyleInstance))
				ListStyleInstances.Add(listStyleInstance);
			if (!ListStyles.Contains(listStyleInstance.style))
				ListStyles.Add(listStyleInstance.style);
			if (listFormat.ListLevelFormat.BulletPicture != null && !ListPictures.Contains(listFormat.ListLevelFormat.BulletPicture))
				ListPictures.Add(listFormat.ListLevelFormat.BulletPicture);

			VisitCharacterFormat(listFormat.ListLevelFormat.CharacterFormat);
		}

		/// <summary>
		/// Style types other than paragraph, character and list are ignored.
		/// </summary>
		void VisitStyle(Style style)
		{
			switch (style.StyleType)
			{
				case StyleType.Paragraph:
					VisitParagraphStyle((ParagraphStyle)style);
					break;
				case StyleType.Character:
					VisitCharacterStyle((CharacterStyle)style);
					break;
				case StyleType.List:
					VisitListStyle((ListStyle)style);
					break;
			}
		}

		void VisitParagraphStyle(ParagraphStyle style)
		{
			VisitParagraphFormat(style.ParagraphFormat);
			VisitListFormat(style.ListFormat);
			VisitCharacterFormat(style.CharacterFormat);
		}

		void VisitCharacterStyle(CharacterStyle style)
		{
			VisitCharacterFormat(style.CharacterFormat);
		}

		void VisitListStyle(ListStyle style)
		{
			foreach (var listLevel in style.ListLevelFormats)
			{
				VisitCharacterFormat(listLevel.CharacterFormat);
			}
		}

		void AddFontDefinition(string fontName)
		{
			if (!FontTable.ContainsKey(fontName))
			{
				// Example: fonts seen in the order A, B, A get A at 0 and B at 1.
				FontTable.Add(fontName, FontTable.Count);
			}
		}

		void AddColorDefinition(Color color)
		{
			// Empty colors are skipped. Because Auto already holds 0, the first other color gets
			// index 1.
			if (color.IsEmpty)
				return;

			if (!ColorTable.ContainsKey(color))
			{
				ColorTable.Add(color, ColorTable.Count);
			}
		}
		#endregion

		public Dictionary<string, int> FontTable
		{
			get;
		} = new Dictionary<string, int>();

        public Dictionary<Color, int> ColorTable
        {
            get;
        } = new Dictionary<Color, int>() { { Color.Auto, 0 } };

		public List<ListStyle> ListStyles
        {
            get;
        } = new List<ListStyle>();
		public List<ListStyleInstance> ListStyleInstances
        {
            get;
        } = new List<ListStyleInstance>();
		public List<Picture> ListPictures
        {
            get;
        } = new List<Picture>();

		#region IElementVisitor Members

		/// <summary>
		/// Sections are visited before styles, so colors and fonts used by content get lower
		/// indexes than those found only in styles.
		/// </summary>
		public void Visit(DocumentModel document)
		{
			foreach(var section in document.Sections)
			{
               section.Accept(this);
			}
			foreach (var style in document.Styles)
			{
				VisitStyle(style);
			}
		}

		/// <summary>
		/// Page borders first, then headers and footers, then body blocks.
		/// </summary>
		public void Visit(Section section)
		{
			VisitPageSetup(section.PageSetup);
			foreach (var headerFooter in section.HeadersFooters)
			{
				headerFooter.Accept(this);
			}
			foreach(var block in section.Blocks)
			{
               block.Accept(this);
			}
		}

		public void Visit(HeaderFooter headerFooter)
		{
			foreach(var block in headerFooter.Blocks)
			{
               block.Accept(this);
			}
		}

		public void Visit(Paragraph paragraph)
		{
			VisitParagraphFormat(paragraph.ParagraphFormat);
			VisitListFormat(paragraph.ListFormat);
			foreach(var inline in paragraph.Inlines)
			{
               inline.Accept(this);
			}
		}

        public void Visit(Table table)
		{
			TableFormat tableFormat = table.TableFormat;
			AddColorDefinition(tableFormat.BackgroundColor);
			VisitMultipleBorders(tableFormat.Borders);
			foreach (var row in table.Rows)
			{
				row.Accept(this);
			}
		}

        public void Visit(TableRow tableRow)
		{
			foreach (var cell in tableRow.Cells)
			{
				cell.Accept(this);
			}
		}

        public void Visit(TableCell tableCell)
		{
			TableCellFormat tableCellFormat = tableCell.CellFormat;
			AddColorDefinition(tableCellFormat.BackgroundColor);
			VisitMultipleBorders(tableCellFormat.Borders);
			foreach (var block in tableCell.Blocks)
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
		/// Both the instruction and the result inlines are visited, along with the field's own
		/// character format.
		/// </summary>
		public void Visit(Field field)
		{
			VisitCharacterFormat(field.CharacterFormat);
			foreach (var inline in field.InstructionInlines)
			{
               inline.Accept(this);
			}
			foreach (var inline in field.ResultInlines)
			{
               inline.Accept(this);
			}
		}

		/// <summary>
		/// Only the displayed inlines are visited.
		/// </summary>
		public void Visit(Hyperlink hyperlink)
		{
			foreach (var inline in hyperlink.DisplayInlines)
			{
               inline.Accept(this);
			}
		}

        public void Visit(TextBox textBox)
        {
            foreach (var block in textBox.Blocks)
            {
                block.Accept(this);
            }
        }

		/// <summary>
		/// Pictures are not collected here. Only bullet pictures reached through list formats go
		/// into ListPictures.
		/// </summary>
		public void Visit(Picture picture)
		{
		}

        /// <summary>
        /// Drawings inside a group are visited recursively.
        /// </summary>
        public void Visit(Group group)
        {
            foreach (var drawing in group.DrawingsInternal)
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
			VisitCharacterFormat(run.CharacterFormat);
		}

        public void Visit(SpecialCharacter breakElement)
		{
		}

        public void Visit(PreservedInline preservedInline)
		{
			VisitCharacterFormat(preservedInline.CharacterFormat);
		}

        public void Visit(TableOfEntries toc)
        {
            foreach (var tocItem in toc.Entries)
            {
                tocItem.Accept(this);
            }
        }

        public void Visit(Note note)
        {
        }

        public void Visit(BlockContentControl blockContentControl)
        {
            foreach (var block in blockContentControl.Blocks)
                block.Accept(this);
        }

        public void Visit(InlineContentControl inlineContentControl)
        {
            foreach (var inline in inlineContentControl.Inlines)
                inline.Accept(this);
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

        public void Visit(Document.Comment comment)
        {
        }

        public void Visit(MoveRangeSeparator moveRangeSeparator)
        {
        }

        public void Visit(AlignmentTab alignmentTab)
        {
        }
		#endregion
	}
}
