/*
 * Shared state for a single write of a document model to OpenDocument. It maps model objects such
 * as formats, sections, shapes, tables, pictures, fields and comments to the style names, paths or
 * indexes given to them. It also holds a case-insensitive set of names already in use, counters
 * for comments, tables of contents and generated list names, and mappings from source style names
 * to written ones. Writers fill these as they go, and the mapping methods return a mapped name
 * when one exists and the input otherwise.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.OpenDocument.Styles;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.OpenDocument
{
    internal class OdtWriterContext
    {
        public DocumentModel Document { get; }

        public Dictionary<Comment, int> CommentIndexes { get; } = new Dictionary<Comment, int>();

        public int CommentCounter { get; set; }

        public Paragraph DefaultParagraph { get; set; }

        public Dictionary<Paragraph, IList<Paragraph>> DividedParagraphs { get; } =
            new Dictionary<Paragraph, IList<Paragraph>>();

        public bool InsideOfTOC { get; set; }

        /// <summary>
        /// Starts at 1, so the first generated list name uses index 1.
        /// </summary>
        public int ListGeneratedNameIndex { get; set; } = 1;

        public Dictionary<int, Paragraph> SectionDefaultParagraphs { get; } = new Dictionary<int, Paragraph>();

        public int TableDepth { get; set; }

        public int TableOfContentCounter { get; set; }

        public Dictionary<Picture, string> PicturePaths { get; } = new Dictionary<Picture, string>();

        public Dictionary<Picture, string> FillImageNames { get; } = new Dictionary<Picture, string>();

        /// <summary>
        /// Case-insensitive, so "Heading" and "heading" count as the same name already taken.
        /// </summary>
        public HashSet<string> StyleNames { get; } = new HashSet<string>(System.StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Uses the default case-sensitive comparer, unlike StyleNames.
        /// </summary>
        public Dictionary<string, string> StyleNameMappings { get; } = new Dictionary<string, string>();
        public Dictionary<string, string> StyleDisplayNameMappings { get; } = new Dictionary<string, string>();

        public Dictionary<CharacterFormat, string> CharacterFormatStyleNames { get; } = new Dictionary<CharacterFormat, string>();
        public Dictionary<Field, string> FieldStyleNames { get; } = new Dictionary<Field, string>();
        public Dictionary<ListStyle, string> ListStyleNames { get; } = new Dictionary<ListStyle, string>();
        public ListStyle LastListStyle { get; set; }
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
            this.Document = document;
        }

        public string GetMappedStyleName(string styleName)
        {
            // If "A" maps to "B", "A" returns "B"; an unmapped "C" returns "C". A null name
            // returns null without throwing because of the null-key guard in GetValueOrDefault.
            return this.StyleNameMappings.GetValueOrDefault(styleName) ?? styleName;
        }

        public string GetMappedStyleDisplayName(string styleName)
        {
            // Follows the same rules as GetMappedStyleName, using the display-name table.
            return this.StyleDisplayNameMappings.GetValueOrDefault(styleName) ?? styleName;
        }
    }
}
