/*
 * State for writing a DocumentModel to ODT. It maps model objects such as formats, sections,
 * shapes, groups, pictures, table parts, fields, lists and comments to the style names or paths
 * generated for them, and tracks writer position such as table depth and whether output is inside
 * a table of contents. Style names are collected in a case-insensitive set. The two mapping
 * helpers return the original name when no mapping exists.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.OpenDocument
{
	internal class OdtWriterContext
	{
		public int CommentCounter { get; set; }

		public Dictionary<Comment, int> CommentIndexes { get; } = new Dictionary<Comment, int>();

		public DocumentModel Document { get; }

		public Paragraph DefaultParagraph { get; set; }

		/// <summary>
		/// Maps a paragraph to the list of paragraphs it is divided into.
		/// </summary>
		public Dictionary<Paragraph, IList<Paragraph>> DividedParagraphs { get; } = new Dictionary<Paragraph, IList<Paragraph>>();

		public bool InsideOfTOC { get; set; }

		public int TableDepth { get; set; }

		public int TableOfContentCounter { get; set; }

		public ListStyle LastListStyle { get; set; }

		/// <summary>
		/// Paragraphs keyed by an integer, separate from the single DefaultParagraph above.
		/// </summary>
		public Dictionary<int, Paragraph> SectionDefaultParagraphs { get; } = new Dictionary<int, Paragraph>();

		public Dictionary<Picture, string> PicturePaths { get; } = new Dictionary<Picture, string>();

		public Dictionary<Picture, string> FillImageNames { get; } = new Dictionary<Picture, string>();

		/// <summary>
		/// Starts at 1, not 0.
		/// </summary>
		public int ListGeneratedNameIndex { get; set; } = 1;

		/// <summary>
		/// Case-insensitive, so "Heading" and "heading" count as one name.
		/// </summary>
		public HashSet<string> StyleNames { get; } = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

		/// <summary>
		/// Unlike StyleNames, these keys compare case-sensitively.
		/// </summary>
		public Dictionary<string, string> StyleNameMappings { get; } = new Dictionary<string, string>();

		public Dictionary<string, string> StyleDisplayNameMappings { get; } = new Dictionary<string, string>();

		public Dictionary<CharacterFormat, string> CharacterFormatStyleNames { get; } = new Dictionary<CharacterFormat, string>();

		public Dictionary<Field, string> FieldStyleNames { get; } = new Dictionary<Field, string>();

		public Dictionary<ListStyle, string> ListStyleNames { get; } = new Dictionary<ListStyle, string>();

		public Dictionary<PageSetup, string> PageSetupStyleNames { get; } = new Dictionary<PageSetup, string>();

		public Dictionary<ParagraphFormat, string> ParagraphFormatStyleNames { get; } = new Dictionary<ParagraphFormat, string>();

		public Dictionary<Section, string> SectionStyleNames { get; } = new Dictionary<Section, string>();

		public Dictionary<Shape, string> ShapeStyleNames { get; } = new Dictionary<Shape, string>();

		public Dictionary<Group, string> GroupStyleNames { get; } = new Dictionary<Group, string>();

		public Dictionary<TableCellFormat, string> TableCellFormatStyleNames { get; } = new Dictionary<TableCellFormat, string>();

		public Dictionary<TableColumn, string> TableColumnStyleNames { get; } = new Dictionary<TableColumn, string>();

		public Dictionary<TableCell, string> TableCellColumnStyleNames { get; } = new Dictionary<TableCell, string>();

		public Dictionary<TableFormat, string> TableFormatStyleNames { get; } = new Dictionary<TableFormat, string>();

		public Dictionary<TableRowFormat, string> TableRowFormatStyleNames { get; } = new Dictionary<TableRowFormat, string>();

		public OdtWriterContext(DocumentModel document)
		{
			Document = document;
		}

		public string GetMappedStyleName(string styleName)
		{
			// Example: with "Default" mapped to "Standard" the result is "Standard"; an unmapped
			// name is returned unchanged, and null stays null because GetValueOrDefault skips null
			// keys.
			return StyleNameMappings.GetValueOrDefault(styleName) ?? styleName;
		}

		public string GetMappedStyleDisplayName(string styleName)
		{
			// Same fallback as GetMappedStyleName, but it uses the display-name mappings.
			return StyleDisplayNameMappings.GetValueOrDefault(styleName) ?? styleName;
		}
	}
}
