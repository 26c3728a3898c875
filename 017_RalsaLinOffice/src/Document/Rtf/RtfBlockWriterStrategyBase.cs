/*
 * Serializes a document model into RTF control words through one shared RtfWriter, as an abstract
 * base that derived writers build on. WriteBlocks walks blocks and dispatches to paragraphs,
 * tables and tables of entries. Paragraphs go through WriteParagraphFormat and WriteInlines, and
 * inlines dispatch to runs, fields, shapes, pictures, bookmarks and notes, several of which call
 * WriteBlocks again for nested content. Tables are written row by row, with an array indexed by
 * grid column that tracks cells merged vertically from rows above. Style, list, font and colour
 * indices come from dictionaries that must be filled before writing, because missing entries
 * either throw or silently drop the control. A paragraph countdown set in the constructor decides
 * when the free-limit handling runs and when writing stops.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using MetafileConverter;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.External.Rendering.Svg;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Rendering.Base.RecentAPI;
using RalsaLin.Office.Utility;

namespace RalsaLin.Office.Document.Rtf
{
	internal abstract class RtfBlockWriterStrategyBase
	{
		#region Field Declarations

		private readonly DocumentModel document;
		private readonly RtfWriter writer;
		private readonly RtfSaveOptions saveOptions;

		/// <summary>
		/// Each map gives the index a style has in the RTF style tables. The write methods read
		/// these maps with the indexer, so a style that was never registered throws
		/// KeyNotFoundException, and a registered but negative index throws
		/// InvalidOperationException.
		/// </summary>
		private readonly Dictionary<CharacterStyle, int> characterStyles = new Dictionary<CharacterStyle, int>();
		private readonly Dictionary<ParagraphStyle, int> paragraphStyles = new Dictionary<ParagraphStyle, int>();
		private readonly Dictionary<TableStyle, int> tableStyles = new Dictionary<TableStyle, int>();
		private readonly Dictionary<ListStyle, int> listStyles = new Dictionary<ListStyle, int>();
		private readonly Dictionary<ListStyleInstance, int> listStyleInstances = new Dictionary<ListStyleInstance, int>();
		private readonly Dictionary<Picture, int> listPictures = new Dictionary<Picture, int>();

		/// <summary>
		/// Counts down the paragraphs still allowed. At 0, WriteBlocks runs the limit handling; -1
		/// marks a stop that WriteBlocks and WriteTableRow both check; any value below -1 lets
		/// writing continue without further limit checks.
		/// </summary>
		protected int paragraphCounter;
		/// <summary>
		/// Computed once per writer, so the list text in WriteParagraph and the field results in
		/// WriteField both work from the same list item data.
		/// </summary>
		private readonly ListItemCollection listItems;

		#endregion

		#region Constructors

		/// <summary>
		/// Stores the collaborators, derives the paragraph countdown from the document's hash
		/// factors, and precomputes list items before any block is written.
		/// </summary>
		public RtfBlockWriterStrategyBase(RtfWriter writer, DocumentModel document, RtfSaveOptions saveOptions)
		{
			this.writer = writer;
			this.document = document;
			this.saveOptions = saveOptions;

			// The countdown starts as HashFactorA minus HashFactorB minus 130; for example,
			// factors 200 and 50 give 20.
			paragraphCounter = ((this.document.HashFactorA - this.document.HashFactorB) - 130);

			// A negative difference is replaced by int.MaxValue, which a countdown of one step per
			// paragraph does not reach in practice.
			if (paragraphCounter < 0)
				paragraphCounter = int.MaxValue;

			// When the third factor does not equal 47 times A plus 59 times B, the computed value
			// is discarded and the countdown is fixed at 20, the limit named in the exception
			// message in WriteBlocks.
			if (document.HashFactorC != document.HashFactorA * 47 + document.HashFactorB * 59)
				paragraphCounter = 20;

			// List items are computed here once. WriteParagraph looks up each list paragraph's
			// item in them to write its listtext group.
			listItems = document.CalculateListItems(false);
		}

		#endregion

		#region Properties

		protected DocumentModel Document
		{
			get { return document; }
		}

		protected RtfWriter Writer
		{
			get { return writer; }
		}

		/// <summary>
		/// Maps font names to font table indices. The property is not set in this class, so it must
		/// be assigned before any format with an ASCII font name is written, or TryGetValue on null
		/// throws NullReferenceException.
		/// </summary>
		protected Dictionary<string, int> FontTable
		{
			get; set;
		}

		/// <summary>
		/// Maps colours to colour table indices and must be assigned before writing any format that
		/// carries a colour. A colour with no entry or with a negative index is left out without
		/// error.
		/// </summary>
		protected Dictionary<Color, int> ColorTable
		{
			get; set;
		}

		protected Dictionary<CharacterStyle, int> CharacterStyles
		{
			get { return characterStyles; }
		}

		protected Dictionary<ParagraphStyle, int> ParagraphStyles
		{
			get { return paragraphStyles; }
		}

		protected Dictionary<TableStyle, int> TableStyles
		{
			get { return tableStyles; }
		}

		protected Dictionary<ListStyle, int> ListStyles
		{
			get { return listStyles; }
		}

		protected Dictionary<ListStyleInstance, int> ListStyleInstances
		{
			get { return listStyleInstances; }
		}

		protected Dictionary<Picture, int> ListPictures
		{
			get { return listPictures; }
		}

		#endregion

		#region Block Write Methods

		/// <summary>
		/// Dispatches each block by element type. Tables are written one nesting level deeper, and
		/// a table of entries writes its entries at level 0. Block types not listed produce no
		/// output.
		/// </summary>
		protected void WriteBlocks(BlockCollection blocks, int nestingLevel)
		{
			foreach (Block block in blocks)
			{
				// The counter is -1 only after a Stop decision, so the rest of this collection is
				// skipped; WriteTableRow checks the same value, so outer tables stop as well.
				if (paragraphCounter == -1) break;

				switch (block.ElementType)
				{
					case ElementType.Paragraph:

						// Post-decrement: with the counter at 0 the test passes and the counter
						// becomes -1. Starting from 2, the first two paragraphs are written and
						// the third reaches the limit.
						if (paragraphCounter-- == 0)
						{
							FreeLimitReachedAction content = ComponentInfo.OnLimitReached(document);

							// Stop leaves the counter at -1 and leaves the switch, so this
							// paragraph is not written and the next loop pass exits.
							if (content == FreeLimitReachedAction.Stop)
								break;

							// A second decrement moves the counter to -2. It then never equals 0
							// or -1 again, so every later paragraph is written with no further
							// checks.
							if (content == FreeLimitReachedAction.ContinueAsTrial)
								paragraphCounter--;
							else
								throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
						}

						Paragraph para = (Paragraph)block;
						WriteParagraph(para, nestingLevel);
						break;

					case ElementType.Table:

						// Cells of a top-level table are written at level 1, so their paragraphs
						// get intbl. A table inside a cell reaches level 2 and switches to the
						// nested-table controls.
						WriteTable((Table)block, nestingLevel + 1);
						break;

					case ElementType.TableOfEntries:

						WriteTableOfEntries((TableOfEntries)block);
						break;
				}
			}
		}

		#endregion

		#region Paragraph Write Methods

		/// <summary>
		/// Writes list text first, then resets paragraph properties with pard before the paragraph
		/// format and list reference. It then resets character properties, writes the paragraph
		/// mark's format and the inlines, and ends with par.
		/// </summary>
		protected void WriteParagraph(Paragraph paragraph, int nestingLevel)
		{
			ParagraphFormat paragraphFormat = paragraph.ParagraphFormat;
			ListFormat listFormat = paragraph.ListFormat;

			// The listtext group carries the already computed number or bullet text and must come
			// before pard, which would otherwise reset it into the paragraph.
			if (listFormat.IsList)
				this.WriteParagraphListText(listItems.GetListItem(paragraph));

			writer.WriteControl("pard");
			this.WriteParagraphFormat(paragraphFormat, nestingLevel, paragraph.Parent as TableCell);

			if (listFormat.IsList)
				this.WriteListFormat(listFormat);

			// plain resets character formatting, and f0 with fs24 sets a baseline font index 0 and
			// 24 half-points before the paragraph mark's own format overrides them.
			writer.WriteControl("plain");
			writer.WriteControl("ltrch");
			writer.WriteControl("f", 0);
			writer.WriteControl("fs", 24);

			this.WriteCharacterFormat(paragraph.CharacterFormatForParagraphMark);
			this.WriteInlines(paragraph.Inlines);

			// The last paragraph of a table cell gets no par, because the cell-end control written
			// by WriteTableCell closes it; writing par there would add an empty paragraph to the
			// cell.
			if ((!(paragraph.Parent is TableCell) || paragraph != paragraph.ParentCollection[paragraph.ParentCollection.Count - 1]))
			{
				writer.WriteLine();
				writer.WriteControl("par");
			}
		}

		/// <summary>
		/// Wraps the list item's inlines in their own group, with paragraph and character
		/// properties reset, so the numbering text does not take on the paragraph's formatting.
		/// </summary>
		private void WriteParagraphListText(ListItem listItem)
		{
			writer.StartBlock();
			writer.WriteControl("listtext");
			writer.WriteControl("pard");
			writer.WriteControl("plain");

			this.WriteInlines(listItem.Inlines);

			writer.EndBlock();
		}

		/// <summary>
		/// Writes direction, table nesting, style, alignment, indents, spacing, flags, shading,
		/// borders and tabs. cell is null outside tables; inside a table it is used to write the
		/// conditional table-style controls.
		/// </summary>
		protected void WriteParagraphFormat(ParagraphFormat paragraphFormat, int nestingLevel, TableCell cell)
		{
			int iValue = 0;
			string token = null;

			writer.WriteControl(paragraphFormat.RightToLeft ? "rtlpar" : "ltrpar");

			// Level 1 marks table content with intbl alone; itap is written only from level 2 on,
			// for example level 3 writes intbl then itap3.
			if (nestingLevel > 0)
			{
				writer.WriteControl("intbl");

				if (nestingLevel > 1)
					writer.WriteControl("itap", nestingLevel);
			}

			if (paragraphFormat.Style != null)
			{
				// Throws KeyNotFoundException if the style was never registered in
				// paragraphStyles.
				int paraStyleIndex = paragraphStyles[paragraphFormat.Style];

				if (paraStyleIndex < 0)
					throw new InvalidOperationException("Paragraph style is not defined inside this document.");

				writer.WriteControl("s", paraStyleIndex);

				// The style's own list format is written too, so a paragraph that gets its
				// numbering only from its style still carries the list override index and level.
				ListFormat listFormat = paragraphFormat.Style.ListFormat;
				if (listFormat.IsList)
					this.WriteListFormat(listFormat);
			}

			// The conversion takes the paragraph direction into account and can return null; in
			// that case no alignment control is written.
			token = RtfConvert.FromParagraphHorizontalAlignment(paragraphFormat.Data.Alignment, paragraphFormat.RightToLeft);
			if (token != null)
				writer.WriteControl(token);

			if (paragraphFormat.OutlineLevel != OutlineLevel.BodyText)
				writer.WriteControl("outlinelevel", RtfConvert.FromOutlineLevel(paragraphFormat.OutlineLevel));

			// The assignment inside each test reuses iValue, and any indent that converts to zero
			// is left out.
			if ((iValue = RtfUtilities.ToRtfUnit(paragraphFormat.LeftIndentationInternal, RtfUnit.Twips)) != 0)
				writer.WriteControl("li", iValue);

			if ((iValue = RtfUtilities.ToRtfUnit(paragraphFormat.RightIndentation, RtfUnit.Twips)) != 0)
				writer.WriteControl("ri", iValue);

			// The special indentation is negated before conversion, so a positive internal value
			// produces a negative fi and a negative one a positive fi.
			if ((iValue = RtfUtilities.ToRtfUnit(paragraphFormat.SpecialIndentationInternal * -1, RtfUnit.Twips)) != 0)
				writer.WriteControl("fi", iValue);

			if (paragraphFormat.MirrorIndents)
				writer.WriteControl("indmirror");

			this.WriteSpacing(paragraphFormat);

			if (paragraphFormat.NoSpaceBetweenParagraphsOfSameStyle)
				writer.WriteControl("contextualspace");

			if (paragraphFormat.KeepWithNext)
				writer.WriteControl("keepn");

			if (paragraphFormat.KeepLinesTogether)
				writer.WriteControl("keep");

			if (paragraphFormat.PageBreakBefore)
				writer.WriteControl("pagebb");

			// Widow control is written in one form or the other every time, so the reader never
			// falls back to its own default.
			writer.WriteControl(paragraphFormat.WidowControl ? "widctlpar" : "nowidctlpar");

			// hyphpar with 0 turns automatic hyphenation off for this paragraph only.
			if (paragraphFormat.SuppressAutoHyphens)
				writer.WriteControl("hyphpar", 0);

			int value;
			// Shading is written only for a non-empty colour that has a non-negative index in
			// ColorTable.
			if (!paragraphFormat.BackgroundColor.IsEmpty && ColorTable.TryGetValue(paragraphFormat.BackgroundColor, out value) && value >= 0)
				writer.WriteControl("cbpat", value);

			this.WriteBorders(paragraphFormat.Borders);

			if (paragraphFormat.Tabs.Count > 0)
			{
				foreach (TabStop tab in paragraphFormat.Tabs)
					this.WriteParagraphTab(tab);
			}

			// cell.Parent.Parent is the table, whose TableFormat holds the table style and style
			// options. Both parents must be present before any table-style control is written.
			if (cell != null && cell.Parent != null && cell.Parent.Parent != null)
			{
				TableFormat tableFormat = cell.Parent.Parent.TableFormat;
				if (tableFormat.Style != null)
				{
					// Each conditional format that applies to this cell under the table's style
					// options is written as its own control, before the yts reference to the table
					// style.
					TableStyleFormat[] cellFormats = tableFormat.Style.GetActiveConditionalFormats(tableFormat.StyleOptions, cell);

					foreach (TableStyleFormat cellFormat in cellFormats)
						writer.WriteControl(RtfConvert.FromTableStyleFormatType(cellFormat.FormatType));

					int tableStyleIndex = tableStyles[tableFormat.Style];

					if (tableStyleIndex < 0)
						throw new InvalidOperationException("Table style is not defined inside this document.");

					writer.WriteControl("yts", tableStyleIndex);
				}
			}
		}

		/// <summary>
		/// Space before and after are written even when zero. The sign of sl encodes the rule:
		/// AtLeast stays positive, Exactly is negated (a value converting to 240 becomes -240),
		/// Multiple is converted in line units, and any other rule writes 0. slmult then records
		/// the rule.
		/// </summary>
		private void WriteSpacing(ParagraphFormat paragraphFormat)
		{
			writer.WriteControl("sb", RtfUtilities.ToRtfUnit(paragraphFormat.SpaceBefore, RtfUnit.Twips));
			writer.WriteControl("sa", RtfUtilities.ToRtfUnit(paragraphFormat.SpaceAfter, RtfUnit.Twips));

			LineSpacingRule rule = paragraphFormat.LineSpacingRule;
			int value = 0;

			switch (rule)
			{
				case LineSpacingRule.AtLeast:
					value = RtfUtilities.ToRtfUnit(paragraphFormat.LineSpacing, RtfUnit.Twips);
					break;
				case LineSpacingRule.Exactly:
					value = RtfUtilities.ToRtfUnit(paragraphFormat.LineSpacing, RtfUnit.Twips) * -1;
					break;
				case LineSpacingRule.Multiple:
					value = RtfUtilities.ToRtfUnit(paragraphFormat.LineSpacing, RtfUnit.Lines);
					break;
			}

			writer.WriteControl("sl", value);
			writer.WriteControl("slmult", RtfConvert.FromLineSpacingRule(rule));
		}

		/// <summary>
		/// Every supported border that is set gets its properties written. Only the four paragraph
		/// sides get a side control in front; any other supported type contributes the border
		/// properties alone.
		/// </summary>
		private void WriteBorders(MultipleBorders borders)
		{
			SingleBorderType[] supportedBorderTypes = borders.SupportedBorderTypes;

			foreach(SingleBorderType borderType in supportedBorderTypes)
			{
				SingleBorder? border = borders.GetBorder(borderType);

				if (border != null)
				{
					switch (borderType)
					{
						case SingleBorderType.Top:
						case SingleBorderType.Bottom:
						case SingleBorderType.Left:
						case SingleBorderType.Right:
							writer.WriteControl(RtfConvert.FromParagraphSingleBorderType(borderType));
							break;
					}

					this.WriteBorder(border.Value);
				}
			}
		}

		/// <summary>
		/// Writes the list override index and the level number. The inner IsList test matters only
		/// for direct calls, because every caller here tests IsList first.
		/// </summary>
		private void WriteListFormat(ListFormat listFormat)
		{
			if (listFormat.IsList)
			{
				int listStyleInstanceIndex = listStyleInstances[listFormat.StyleInstance];

				if (listStyleInstanceIndex < 0)
					throw new InvalidOperationException("List style instance is not defined inside this document.");

				writer.WriteControl("ls", listStyleInstanceIndex);
				writer.WriteControl("ilvl", listFormat.ListLevelNumber);
			}
		}

		/// <summary>
		/// Bar tabs are written as tb with their position and no alignment or leader. Left tabs
		/// write no alignment control because left is the RTF default. The leader comes next, and
		/// the tx position closes the tab definition, so it must come last.
		/// </summary>
		private void WriteParagraphTab(TabStop tab)
		{
			if (tab.Alignment == TabStopAlignment.Bar)
			{
				writer.WriteControl("tb", RtfUtilities.ToRtfUnit(tab.Position, RtfUnit.Twips));
				return;
			}
			else if (tab.Alignment == TabStopAlignment.Center || tab.Alignment == TabStopAlignment.Right || tab.Alignment == TabStopAlignment.Decimal)
				writer.WriteControl(RtfConvert.FromTabStopAlignment(tab.Alignment));

			if (tab.Leader != TabStopLeader.None)
				writer.WriteControl(RtfConvert.FromTabStopLeader(tab.Leader));

			writer.WriteControl("tx", RtfUtilities.ToRtfUnit(tab.Position, RtfUnit.Twips));
		}

		#endregion

		#region Table Write Methods

		/// <summary>
		/// Writes the rows in order, with one rowSpanCells array shared across the whole table, so
		/// each row knows which grid columns are still covered by a vertically merged cell from
		/// above.
		/// </summary>
		private void WriteTable(Table table, int nestingLevel)
		{
			// A table whose rows all lack cells produces no output at all, not even the closing
			// pard.
			if (table.Rows.Count(row => row.Cells.Count > 0) == 0)
				return;

			RtfTableCellRowSpan[] rowSpanCells = null;
			int columnCount = 0;

			for (int rowIndex = 0; rowIndex < table.Rows.Count; ++rowIndex)
			{
				// The slot count is the sum of ColumnSpan over the first row only; first-row spans
				// of 1, 2 and 1 give four slots, and every later row is walked against those four
				// slots.
				if (rowIndex == 0)
				{
					foreach (TableCell cell in table.Rows[rowIndex].Cells)
						columnCount += cell.ColumnSpan;

					rowSpanCells = new RtfTableCellRowSpan[columnCount];
				}

				TableRow row = table.Rows[rowIndex];

				if (row.Cells.Count > 0)
					WriteTableRow(row, nestingLevel, rowSpanCells);
			}

			// After the last row, paragraph properties are reset and the enclosing level is
			// restored so following text stays in the outer cell. Level 3 writes intbl then itap2,
			// level 2 writes only intbl, and level 1 writes neither.
			writer.WriteControl("pard");
			writer.WriteControl("ltrpar");

			int posLevel = nestingLevel - 1;

			if (posLevel > 0)
			{
				writer.WriteControl("intbl");

				if (posLevel > 1)
					writer.WriteControl("itap", posLevel);
			}
		}

		/// <summary>
		/// Writes one row: a row definition for top-level tables, the cell contents with a
		/// placeholder for each slot still covered from above, then either the row end or the
		/// nested row properties. Finally it updates the merge trackers for the next row.
		/// </summary>
		private void WriteTableRow(TableRow row, int nestingLevel, RtfTableCellRowSpan[] rowSpanCells)
		{
			// A stop decided while writing an earlier cell skips this row and, through the loop in
			// WriteTable, every remaining row.
			if (paragraphCounter == -1) return;

			// Top-level rows get their trowd definition before the cells; nested rows get theirs
			// after the cells, inside nesttableprops.
			if (nestingLevel <= 1)
				WriteDocumentTableRow(row, rowSpanCells);

			// When the first cell has no blocks, no paragraph will write pard and the table
			// controls, so they are written here to keep the row's content inside the table.
			if (row.Cells[0].Blocks.Count == 0)
			{
				writer.WriteControl("pard");
				writer.WriteControl("ltrpar");

				if (nestingLevel > 0)
				{
					writer.WriteControl("intbl");

					if (nestingLevel > 1)
						writer.WriteControl("itap", (nestingLevel));
				}
			}

			int i = 0;

			// columnIndex advances by column spans, and i indexes the row's own cells, moving only
			// when a slot is not covered from above. Example: with three slots, slot 0 covered
			// with span 1, and two cells of span 1, slot 0 gets a placeholder and slots 1 and 2
			// get cells 0 and 1.
			for (int columnIndex = 0; columnIndex < rowSpanCells.Length;)
			{
				if (rowSpanCells[columnIndex] != null && rowSpanCells[columnIndex].RowSpan > 1)
				{
					// An empty cell stands in for the covered slot, so the cells written match the
					// cell definitions from WriteTableRowCellsFormat one for one.
					WriteTableCell(new TableCell(Document), nestingLevel);
					columnIndex += rowSpanCells[columnIndex].TableCell.ColumnSpan;
				}
				else
				{
					if (i < row.Cells.Count)
					{
						WriteTableCell(row.Cells[i], nestingLevel);
						columnIndex += row.Cells[i].ColumnSpan;
					}
					else
						columnIndex++;

					i++;
				}
			}

			writer.WriteLine();

			if (nestingLevel > 1)
				WriteNestedTableRow(row, rowSpanCells);
			else
			{
				if (row == row.Parent.Rows[0])
					WriteDocumentTableRow(row, rowSpanCells);
				
				writer.WriteControl("row");
				writer.WriteLine();
			}

			// Second pass over the same slots. Covered slots count down, and each real cell
			// spanning more than one row registers a tracker. A cell with RowSpan 3 in row 0
			// creates a tracker of 3; rows 1 and 2 write placeholders and drop it to 2, then 1;
			// row 3 treats the slot as free.
			i = 0;

			for (int columnIndex = 0; columnIndex < rowSpanCells.Length;)
			{
				if (rowSpanCells[columnIndex] != null && rowSpanCells[columnIndex].RowSpan > 1)
				{
					// The decrement comes after the row is written, so the placeholder above was
					// written while the count was still above 1.
					rowSpanCells[columnIndex].DecrementRowSpan();
					columnIndex += rowSpanCells[columnIndex].TableCell.ColumnSpan;
				}
				else
				{
					if (i < row.Cells.Count)
					{
						// The tracker is registered only after this row's cells are written, so
						// the cell that starts a merge is written normally in its own first row.
						if (row.Cells[i].RowSpan > 1)
							rowSpanCells[columnIndex] = new RtfTableCellRowSpan(row.Cells[i]);

						columnIndex += row.Cells[i].ColumnSpan;
					}
					else
						columnIndex++;

					i++;
				}
			}
		}

		/// <summary>
		/// trowd resets row properties, then the table format, the row format and one definition
		/// per slot ending in cellx follow.
		/// </summary>
		private void WriteDocumentTableRow(TableRow row, RtfTableCellRowSpan[] rowSpanCells)
		{
			writer.WriteControl("trowd");
			this.WriteTableFormat(row.Parent.TableFormat, false);
			this.WriteTableRowFormat(row.RowFormat);
			writer.WriteLine();
			this.WriteTableRowCellsFormat(row, rowSpanCells);
		}

		/// <summary>
		/// A nested row ends with a nesttableprops group that carries the row definition and
		/// nestrow. It is followed by a nonesttables group holding par, which gives readers without
		/// nested-table support a paragraph break.
		/// </summary>
		private void WriteNestedTableRow(TableRow row, RtfTableCellRowSpan[] rowSpanCells)
		{
			writer.StartBlock();
			writer.WriteControlWithStar("nesttableprops");

			writer.WriteControl("trowd");

			this.WriteTableFormat(row.Parent.TableFormat, false);
			this.WriteTableRowFormat(row.RowFormat);

			writer.WriteLine();

			this.WriteTableRowCellsFormat(row, rowSpanCells);

			writer.WriteControl("nestrow");
			writer.EndBlock();

			writer.StartBlock();
			writer.WriteControl("nonesttables");
			writer.WriteControl("par");
			writer.EndBlock();
			writer.WriteLine();
		}

		/// <summary>
		/// Cell content is written at the cell's nesting level, so its paragraphs carry intbl and
		/// itap. The cell is then closed with nestcell inside nested tables and with cell
		/// otherwise.
		/// </summary>
		private void WriteTableCell(TableCell cell, int nestingLevel)
		{
			this.WriteBlocks(cell.Blocks, nestingLevel);
			writer.WriteControl(nestingLevel > 1 ? "nestcell" : "cell");
		}

		/// <summary>
		/// tableStyle also writes the band sizes used by a table style definition; the row writers
		/// here pass false.
		/// </summary>
		protected void WriteTableFormat(TableFormat tableFormat, bool tableStyle)
		{
			int iValue = 0;

			if (tableFormat.Style != null)
			{
				int tableStyleIndex = tableStyles[tableFormat.Style];

				if (tableStyleIndex < 0)
					throw new InvalidOperationException("Table style is not defined inside this document.");

				writer.WriteControl("ts", tableStyleIndex);

				// The first and last row and column look flags are written when set. Banding is
				// written in negated form, only when banded rows or columns are off.
				if (TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.FirstRow))
					writer.WriteControl("tbllkhdrrows");

				if (TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.LastRow))
					writer.WriteControl("tbllklastrow");

				if (TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.FirstColumn))
					writer.WriteControl("tbllkhdrcols");

				if (TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.LastColumn))
					writer.WriteControl("tbllklastcol");

				if (!TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.BandedRows))
					writer.WriteControl("tbllknorowband");

				if (!TableStyleFormatCollection.CheckTableStyleOptions(tableFormat.StyleOptions, TableStyleOptions.BandedColumns))
					writer.WriteControl("tbllknocolband");
			}

			// An Auto preferred width is left out here, and WriteTableOrCellPreferredWidth also
			// skips the Auto unit.
			if (tableFormat.PreferredWidth != TableWidth.Auto)
				this.WriteTableOrCellPreferredWidth("trftsWidth", "trwWidth", tableFormat.PreferredWidth);

			if (tableFormat.Alignment != TableHorizontalAlignment.None)
				writer.WriteControl(RtfConvert.FromTableHorizontalAlignment(tableFormat.Alignment));

			// tblindtype is written together with the indent, so the reader knows the unit of
			// tblind.
			if ((iValue = RtfUtilities.ToRtfUnit(tableFormat.IndentFromLeft, RtfUnit.Twips)) != 0)
			{
				writer.WriteControl("tblind", iValue);
				writer.WriteControl("tblindtype", 3);
			}

			this.WriteTableBorders(tableFormat.Borders);

			if (tableFormat.HasTablePositioning)
				this.WriteTablePositioning(tableFormat.Positioning);

			Padding padding = tableFormat.DefaultCellPadding;
			// Padding.None skips all four sides; otherwise each side's value is preceded by its
			// own unit-type control.
			if (padding != Padding.None)
			{
				writer.WriteControl("trpaddft", 3);
				writer.WriteControl("trpaddt", RtfUtilities.ToRtfUnit(padding.Top, RtfUnit.Twips));
				writer.WriteControl("trpaddfl", 3);
				writer.WriteControl("trpaddl", RtfUtilities.ToRtfUnit(padding.Left, RtfUnit.Twips));
				writer.WriteControl("trpaddfb", 3);
				writer.WriteControl("trpaddb", RtfUtilities.ToRtfUnit(padding.Bottom, RtfUnit.Twips));
				writer.WriteControl("trpaddfr", 3);
				writer.WriteControl("trpaddr", RtfUtilities.ToRtfUnit(padding.Right, RtfUnit.Twips));
			}

			// The same converted spacing value is applied to all four sides, each with its own
			// unit-type control; a value that converts to zero writes nothing.
			if ((iValue = RtfUtilities.ToRtfUnit(tableFormat.DefaultCellSpacing, RtfUnit.Twips)) != 0)
			{
				writer.WriteControl("trspdft", 3);
				writer.WriteControl("trspdt", iValue);
				writer.WriteControl("trspdfl", 3);
				writer.WriteControl("trspdl", iValue);
				writer.WriteControl("trspdfb", 3);
				writer.WriteControl("trspdb", iValue);
				writer.WriteControl("trspdfr", 3);
				writer.WriteControl("trspdr", iValue);
			}

			if (tableFormat.AutomaticallyResizeToFitContents)
				writer.WriteControl("trautofit", 1);

			if (tableStyle)
			{
				writer.WriteControl("tscbandsh", tableFormat.RowBandSize);
				writer.WriteControl("tscbandsv", tableFormat.ColumnBandSize);
			}
		}

		/// <summary>
		/// Unlike paragraph borders, the inside horizontal and vertical borders get side controls
		/// here too. A blank after each border ends its control sequence before the next side
		/// control.
		/// </summary>
		private void WriteTableBorders(MultipleBorders borders)
		{
			SingleBorderType[] supportedBorderTypes = borders.SupportedBorderTypes;

			foreach (SingleBorderType borderType in supportedBorderTypes)
			{
				SingleBorder? border = borders.GetBorder(borderType);

				if (border != null)
				{
					switch (borderType)
					{
						case SingleBorderType.Top:
						case SingleBorderType.Bottom:
						case SingleBorderType.Left:
						case SingleBorderType.Right:
						case SingleBorderType.InsideHorizontalBorder:
						case SingleBorderType.InsideVerticalBorder:
							writer.WriteControl(RtfConvert.FromTableSingleBorderType(borderType));
							break;
					}

					this.WriteBorder(border.Value);
					writer.WriteBlank();
				}
			}
		}

		/// <summary>
		/// A Column horizontal anchor and a Page vertical anchor are left out. A Left or Top
		/// position type is written as a numeric offset, and other types as an alignment control.
		/// All four distances from surrounding text are always written.
		/// </summary>
		private void WriteTablePositioning(TablePositioning tablePositioning)
		{
			HorizontalPosition horizontalPosition = tablePositioning.HorizontalPosition;

			if (horizontalPosition.RelativeTo != HorizontalPositionAnchor.Column)
				writer.WriteControl(RtfConvert.FromHorizontalPositionAnchor(horizontalPosition.RelativeTo));

			if (horizontalPosition.PositionType == HorizontalPositionType.Left)
			{
				writer.WriteControl("tposnegx", RtfUtilities.ToRtfUnit(horizontalPosition.Value, RtfUnit.Twips));
			}
			else
				writer.WriteControl(RtfConvert.FromHorizontalPositionType(horizontalPosition.PositionType));

			VerticalPosition verticalPosition = tablePositioning.VerticalPosition;

			if (verticalPosition.RelativeTo != VerticalPositionAnchor.Page)
				writer.WriteControl(RtfConvert.FromVerticalPositionAnchor(verticalPosition.RelativeTo));

			if (verticalPosition.PositionType == VerticalPositionType.Top)
			{
				writer.WriteControl("tposnegy", RtfUtilities.ToRtfUnit(verticalPosition.Value, RtfUnit.Twips));
			}
			else
				writer.WriteControl(RtfConvert.FromVerticalPositionType(verticalPosition.PositionType));

			Padding distanceFromSurroundingText = tablePositioning.DistanceFromSurroundingText;

			writer.WriteControl("tdfrmtxtTop", RtfUtilities.ToRtfUnit(distanceFromSurroundingText.Top, RtfUnit.Twips));
			writer.WriteControl("tdfrmtxtLeft", RtfUtilities.ToRtfUnit(distanceFromSurroundingText.Left, RtfUnit.Twips));
			writer.WriteControl("tdfrmtxtBottom", RtfUtilities.ToRtfUnit(distanceFromSurroundingText.Bottom, RtfUnit.Twips));
			writer.WriteControl("tdfrmtxtRight", RtfUtilities.ToRtfUnit(distanceFromSurroundingText.Right, RtfUnit.Twips));
		}

		/// <summary>
		/// The sign of trrh encodes the rule: 0 for Auto, positive for AtLeast, and negative for
		/// Exact, so an exact height converting to 300 becomes -300. Any other rule writes no
		/// height.
		/// </summary>
		protected void WriteTableRowFormat(TableRowFormat rowFormat)
		{
			TableRowHeight rowHeight = rowFormat.Height;

			switch (rowHeight.Rule)
			{
				case TableRowHeightRule.Auto:
					writer.WriteControl("trrh", 0);
					break;
				case TableRowHeightRule.AtLeast:
					writer.WriteControl("trrh", RtfUtilities.ToRtfUnit(rowHeight.Value, RtfUnit.Twips));
					break;
				case TableRowHeightRule.Exact:
					writer.WriteControl("trrh", RtfUtilities.ToRtfUnit(rowHeight.Value, RtfUnit.Twips) * -1);
					break;
			}

			// trkeep is written when the row may not break across pages, and trhdr when it repeats
			// as a header row.
			if (!rowFormat.AllowBreakAcrossPages)
				writer.WriteControl("trkeep");

			if (rowFormat.RepeatOnEachPage)
				writer.WriteControl("trhdr");
		}

		/// <summary>
		/// Walks the slots the same way WriteTableRow does, so the definitions line up with the
		/// cells written there. Each definition ends with cellx at the running right edge of the
		/// row.
		/// </summary>
		private void WriteTableRowCellsFormat(TableRow row, RtfTableCellRowSpan[] rowSpanCells)
		{
			// cellBorder accumulates cell widths from the left; widths of 100, 150 and 50 give
			// cellx values converted from 100, 250 and 300.
			double cellBorder = 0;
			int i = 0;

			for (int columnIndex = 0; columnIndex < rowSpanCells.Length;)
			{
				TableCell cell = null;

				if (rowSpanCells[columnIndex] != null && rowSpanCells[columnIndex].RowSpan > 1)
				{
					// A covered slot continues the merge from above and reuses the merge-starting
					// cell for its format and width.
					writer.WriteControl(RtfConvert.FromRtfTableVerticalMergeType(RtfTableVerticalMergeType.MergedWithPrecedingCell));
					cell = rowSpanCells[columnIndex].TableCell;
					cellBorder += RtfTableHelper.GetCalculatedTableCellWidth(rowSpanCells[columnIndex].TableCell);
					columnIndex += rowSpanCells[columnIndex].TableCell.ColumnSpan;
				}
				else
				{
					if (i < row.Cells.Count)
					{
						TableCell newCell = row.Cells[i];

						// A cell spanning several rows marks the start of a merge range in its own
						// first row.
						if (newCell.RowSpan > 1)
							writer.WriteControl(RtfConvert.FromRtfTableVerticalMergeType(RtfTableVerticalMergeType.FirstCellInMergeRange));

						cell = newCell;
						cellBorder += RtfTableHelper.GetCalculatedTableCellWidth(newCell);
						columnIndex += newCell.ColumnSpan;
					}
					else
					{
						// A slot with no cell left writes no definition but still advances the
						// column index by one.
						cell = null;
						columnIndex++;
					}

					i++;
				}

				if (cell != null)
				{
					this.WriteTableCellFormat(cell, cell.CellFormat, row.Parent.TableFormat);

					writer.WriteControl("cellx", RtfUtilities.ToRtfUnit(cellBorder, RtfUnit.Twips));
					writer.WriteLine();
				}
			}
		}

		/// <summary>
		/// Writes one cell's alignment, padding, wrapping, borders, shading, text direction and
		/// width, with tableFormat supplying the fallback borders.
		/// </summary>
		private void WriteTableCellFormat(TableCell cell, TableCellFormat cellFormat, TableFormat tableFormat)
		{
			if (cellFormat.VerticalAlignment != TableCellVerticalAlignment.None)
				writer.WriteControl(RtfConvert.FromTableCellVerticalAlignment(cellFormat.VerticalAlignment));

			Padding padding = cellFormat.Padding;
			if (padding != Padding.None)
			{
				writer.WriteControl("clpadfl", 3);
				writer.WriteControl("clpadl", RtfUtilities.ToRtfUnit(padding.Top, RtfUnit.Twips));
				writer.WriteControl("clpadft", 3);
				writer.WriteControl("clpadt", RtfUtilities.ToRtfUnit(padding.Left, RtfUnit.Twips));
				writer.WriteControl("clpadfb", 3);
				writer.WriteControl("clpadb", RtfUtilities.ToRtfUnit(padding.Bottom, RtfUnit.Twips));
				writer.WriteControl("clpadfr", 3);
				writer.WriteControl("clpadr", RtfUtilities.ToRtfUnit(padding.Right, RtfUnit.Twips));
			}

			if (!cellFormat.WrapText)
				writer.WriteControl("clNoWrap");

			if (cellFormat.FitText)
				writer.WriteControl("clFitText");

			// Borders not set on the cell fall back to the table's borders, chosen by the cell's
			// position; see WriteTableCellBorders.
			this.WriteTableCellBorders(cell, cellFormat.Borders, tableFormat.Borders);

			int value;
			if (!cellFormat.BackgroundColor.IsEmpty && ColorTable.TryGetValue(cellFormat.BackgroundColor, out value) && value >= 0)
				writer.WriteControl("clcbpat", value);

			if (cellFormat.TextDirection != TableCellTextDirection.None)
				writer.WriteControl(RtfConvert.FromTableCellTextDirection(cellFormat.TextDirection));

			// With an Auto preferred width, the cell falls back to its grid column's preferred
			// width and writes it as a point width.
			if (cellFormat.PreferredWidth != TableWidth.Auto)
			{
				this.WriteTableOrCellPreferredWidth("clftsWidth", "clwWidth", cellFormat.PreferredWidth);
			}
			else
			{
				TableColumnCollection columns = cell.Parent?.Parent?.Columns;
				if (columns != null && cell.ColumnIndex >= 0 && cell.ColumnIndex < columns.Count)
				{
					// A missing column or width yields 0, and a width of 0 or less writes nothing.
					double colW = columns[cell.ColumnIndex]?.PreferredWidth ?? 0d;
					if (colW > 0)
					{
						writer.WriteControl("clftsWidth", RtfConvert.FromTableWidthUnit(TableWidthUnit.Point));
						writer.WriteControl("clwWidth", RtfUtilities.ToRtfUnit(colW, RtfUnit.Twips));
					}
				}
			}
		}

		/// <summary>
		/// Writes the same kind of cell properties with table-style control words, but without the
		/// border fallback, text direction or column-width fallback.
		/// </summary>
		protected void WriteTableStyleCellFormat(TableCellFormat cellFormat)
		{
			if (cellFormat.VerticalAlignment != TableCellVerticalAlignment.None)
				writer.WriteControl(RtfConvert.FromTableStyleCellVerticalAlignment(cellFormat.VerticalAlignment));

			Padding padding = cellFormat.Padding;
			if (padding != Padding.None)
			{
				writer.WriteControl("tscellpaddft", 3);
				writer.WriteControl("tscellpaddt", RtfUtilities.ToRtfUnit(padding.Top, RtfUnit.Twips));
				writer.WriteControl("tscellpaddfl", 3);
				writer.WriteControl("tscellpaddl", RtfUtilities.ToRtfUnit(padding.Left, RtfUnit.Twips));
				writer.WriteControl("tscellpaddfb", 3);
				writer.WriteControl("tscellpaddb", RtfUtilities.ToRtfUnit(padding.Bottom, RtfUnit.Twips));
				writer.WriteControl("tscellpaddfr", 3);
				writer.WriteControl("tscellpaddr", RtfUtilities.ToRtfUnit(padding.Right, RtfUnit.Twips));
			}

			if (!cellFormat.WrapText)
				writer.WriteControl("tsnowrap");

			this.WriteTableStyleCellBorders(cellFormat.Borders);

			int value;
			if (!cellFormat.BackgroundColor.IsEmpty && ColorTable.TryGetValue(cellFormat.BackgroundColor, out value) && value >= 0)
				writer.WriteControl("tscellcbpat", value);

			if (cellFormat.PreferredWidth != TableWidth.Auto)
				this.WriteTableOrCellPreferredWidth("tscellwidthfts", "tscellwidth", cellFormat.PreferredWidth);
		}

		/// <summary>
		/// Each side not set on the cell takes a table border: the outer border when the cell
		/// touches that edge of the table, the inside border otherwise.
		/// </summary>
		private void WriteTableCellBorders(TableCell cell, MultipleBorders borders, MultipleBorders tableBorders)
		{
			SingleBorderType[] supportedBorderTypes = borders.SupportedBorderTypes;

			foreach (SingleBorderType borderType in supportedBorderTypes)
			{
				SingleBorder? border = borders.GetBorder(borderType);

				if (border == null)
				{
					switch (borderType)
					{
						case SingleBorderType.Top:
							border = tableBorders.GetBorder(cell.RowIndex == 0 ? SingleBorderType.Top : SingleBorderType.InsideHorizontalBorder);
							break;
						case SingleBorderType.Bottom:
							// A cell in row 2 with RowSpan 2 in a 4-row table gives 2 + 2 = 4, so
							// it takes the table's Bottom border; with RowSpan 1 it takes
							// InsideHorizontalBorder.
							border = tableBorders.GetBorder(cell.RowIndex + cell.RowSpan == cell.Parent.Parent.RowCount ? SingleBorderType.Bottom : SingleBorderType.InsideHorizontalBorder);
							break;
						case SingleBorderType.Left:
							border = tableBorders.GetBorder(cell.ColumnIndex == 0 ? SingleBorderType.Left : SingleBorderType.InsideVerticalBorder);
							break;
						case SingleBorderType.Right:
							border = tableBorders.GetBorder(cell.ColumnIndex + cell.ColumnSpan == cell.Parent.Parent.ColumnCount ? SingleBorderType.Right : SingleBorderType.InsideVerticalBorder);
							break;
					}
				}

				if (border != null)
				{
					switch (borderType)
					{
						case SingleBorderType.Top:
						case SingleBorderType.Bottom:
						case SingleBorderType.Left:
						case SingleBorderType.Right:
						// Diagonals have no table-level fallback and are written only when set on
						// the cell itself.
						case SingleBorderType.DiagonalDown:
						case SingleBorderType.DiagonalUp:
							writer.WriteControl(RtfConvert.FromTableCellSingleBorderType(borderType));
							break;
					}

					WriteBorder(border.Value);
					writer.WriteBlank();
				}
			}
		}

		private void WriteTableStyleCellBorders(MultipleBorders borders)
		{
			SingleBorderType[] supportedBorderTypes = borders.SupportedBorderTypes;

			foreach (SingleBorderType borderType in supportedBorderTypes)
			{
				SingleBorder? border = borders.GetBorder(borderType);

				if (border != null)
				{
					switch (borderType)
					{
						case SingleBorderType.Top:
						case SingleBorderType.Bottom:
						case SingleBorderType.Left:
						case SingleBorderType.Right:
						case SingleBorderType.DiagonalDown:
						case SingleBorderType.DiagonalUp:
							writer.WriteControl(RtfConvert.FromTableStyleCellSingleBorderType(borderType));
							break;
					}

					WriteBorder(border.Value);
					writer.WriteBlank();
				}
			}
		}

		/// <summary>
		/// The Auto unit writes nothing. Point values are converted, and Percentage is scaled by
		/// 50, so 50 percent is written as 2500. Any other unit writes only the unit control.
		/// </summary>
		private void WriteTableOrCellPreferredWidth(string unitTokenKey, string valueTokenKey, TableWidth tableWidth)
		{
			if (tableWidth.Unit != TableWidthUnit.Auto)
			{
				writer.WriteControl(unitTokenKey, RtfConvert.FromTableWidthUnit(tableWidth.Unit));

				switch(tableWidth.Unit)
				{
					case TableWidthUnit.Point:
						writer.WriteControl(valueTokenKey, RtfUtilities.ToRtfUnit(tableWidth.Value, RtfUnit.Twips));
						break;
					case TableWidthUnit.Percentage:
						writer.WriteControl(valueTokenKey, (int)Math.Round(tableWidth.Value * 50));
						break;
				}
			}
		}

		#endregion

		#region Table Of Entries Write Methods

		/// <summary>
		/// Writes a field group: the instruction holds the field type keyword and instruction text,
		/// and the result holds the entries, written as ordinary blocks at nesting level 0.
		/// </summary>
		private void WriteTableOfEntries(TableOfEntries toc)
		{
			writer.StartBlock();
			writer.WriteControl("field");

			writer.StartBlock();
			writer.WriteControlWithStar("fldinst");

			writer.StartBlock();
			writer.WriteControl("rtlch");
			writer.WriteControl("f", 0);
			writer.WriteControl("fs", 24);

			// FieldNone writes no keyword, leaving only the instruction text.
			if (toc.FieldType != FieldType.FieldNone)
			{
				writer.WriteText(RtfConvert.FromFieldType(toc.FieldType), false);
				writer.WriteBlank();
			}

			writer.WriteText(toc.InstructionText, false);

			writer.EndBlock();
			writer.EndBlock();

			writer.StartBlock();
			writer.WriteControlWithStar("fldrslt");

			this.WriteBlocks(toc.Entries, 0);

			writer.EndBlock();
			writer.EndBlock();
		}

		#endregion

		#region Inline Write Methods

		/// <summary>
		/// Inline types not handled below produce no output.
		/// </summary>
		private void WriteInlines(InlineCollection inlines)
		{
			foreach (Inline inline in inlines)
			{
				switch (inline.ElementType)
				{
					case ElementType.Run:

						Run run = (Run)inline;
						this.WriteRun(run);

						break;
					case ElementType.SpecialCharacter:

						this.WriteSpecialCharacter((SpecialCharacter)inline);
						break;

					case ElementType.Field:

						this.WriteField((Field)inline);
						break;

					case ElementType.Hyperlink:

						this.WriteHyperlink((Hyperlink)inline);
						break;

					case ElementType.Shape:
						Shape ruleShape = (Shape)inline;
						// Horizontal rules are written as a fixed picture, and all other shapes as
						// shape groups.
						if (ruleShape.HorizontalRule) {
							this.WriteHorizontalRule(ruleShape);
						} else {
							this.WriteShapeElement(ruleShape);
						}

						break;

					case ElementType.TextBox:

						this.WriteShapeElement((TextBox)inline);
						break;

					case ElementType.Picture:

						this.WritePictureElement((Picture)inline);
						break;

					case ElementType.BookmarkStart:

						this.WriteBookmarkStart((BookmarkStart)inline);
						break;

					case ElementType.BookmarkEnd:

						this.WriteBookmarkEnd((BookmarkEnd)inline);
						break;

					case ElementType.Note:

						this.WriteFootnote((Note)inline);
						break;

					case ElementType.PreservedInline:

						this.WritePreservedInline((PreservedInline)inline);
						break;
				}
			}
		}

		/// <summary>
		/// Each run is its own group, so formatting set inside it does not carry into later runs.
		/// plain with f0 and fs24 resets to a baseline before the run's own format is applied.
		/// </summary>
		private void WriteRun(Run run)
		{
			writer.StartBlock();
			writer.WriteControl("plain");
			writer.WriteControl("ltrch");
			writer.WriteControl("f", 0);
			writer.WriteControl("fs", 24);

			this.WriteCharacterFormat(run.CharacterFormat);
			writer.WriteText(run.Text, false);

			writer.EndBlock();
		}

		/// <summary>
		/// Line breaks and carriage returns both map to line. Tabs and note marks write their
		/// character format first, into the enclosing group, so it stays in effect for whatever
		/// follows in that group.
		/// </summary>
		private void WriteSpecialCharacter(SpecialCharacter specialCharacter)
		{
			switch (specialCharacter.CharacterType)
			{
				case SpecialCharacterType.LineBreak:

					writer.WriteControl("line");
					break;

				case SpecialCharacterType.PageBreak:

					writer.WriteControl("page");
					break;

				case SpecialCharacterType.ColumnBreak:

					writer.WriteControl("column");
					break;

				case SpecialCharacterType.Tab:

					this.WriteCharacterFormat(specialCharacter.CharacterFormat);
					writer.WriteControl("tab");
					break;

				case SpecialCharacterType.NoteMark:

					this.WriteCharacterFormat(specialCharacter.CharacterFormat);
					writer.WriteControl("chftn");
					break;

				case SpecialCharacterType.CarriageReturn:

					writer.WriteControl("line");
					break;
			}
		}

		/// <summary>
		/// Writes every resolved property of the format. Boolean toggles are written only when on,
		/// which relies on a preceding plain, as in WriteRun, having turned them off.
		/// </summary>
		protected void WriteCharacterFormat(CharacterFormat characterFormat)
		{
			int iValue = 0;

			writer.WriteControl(characterFormat.RightToLeft ? "rtlch" : "ltrch");

			if (characterFormat.Style != null)
			{
				// Throws KeyNotFoundException if the style was never registered in
				// characterStyles.
				int characterStyleIndex = characterStyles[characterFormat.Style];

				if (characterStyleIndex < 0)
					throw new InvalidOperationException("Character style is not defined inside this document.");

				writer.WriteControl("cs", characterStyleIndex);
			}

			this.WriteFonts(characterFormat.Fonts);

			// The size is always written in half-points and overrides the fs24 baseline.
			writer.WriteControl("fs", RtfUtilities.ToRtfUnit(characterFormat.Size, RtfUnit.HalfPts));

			if (characterFormat.Bold)
				writer.WriteControl("b");

			if (characterFormat.Italic)
				writer.WriteControl("i");

			int value;
			if (!characterFormat.FontColor.IsEmpty && ColorTable.TryGetValue(characterFormat.FontColor, out value) && value >= 0)
				writer.WriteControl("cf", value);

			int value1;
			if (!characterFormat.ResolvedBackgroundColor.IsEmpty && ColorTable.TryGetValue(characterFormat.ResolvedBackgroundColor, out value1) && value1 >= 0)
				writer.WriteControl("chcbpat", value1);

			int value2;
			if (!characterFormat.HighlightColor.IsEmpty && ColorTable.TryGetValue(characterFormat.HighlightColor, out value2) && value2 >= 0)
				writer.WriteControl("highlight", value2);

			if (characterFormat.Strikethrough)
				writer.WriteControl("strike");

			if (characterFormat.DoubleStrikethrough)
				writer.WriteControl("striked", 1);

			if (characterFormat.Subscript)
				writer.WriteControl("sub");

			if (characterFormat.Superscript)
				writer.WriteControl("super");

			if (characterFormat.AllCaps)
				writer.WriteControl("caps");

			if (characterFormat.SmallCaps)
				writer.WriteControl("scaps");

			if (characterFormat.Hidden)
				writer.WriteControl("v");

			// The underline control is written for every style, including no underline, and the
			// conversion chooses the token.
			writer.WriteControl(RtfConvert.FromUnderlineType(characterFormat.UnderlineStyle));

			int value3;
			if (!characterFormat.UnderlineColor.IsEmpty && ColorTable.TryGetValue(characterFormat.UnderlineColor, out value3) && value3 >= 0)
				writer.WriteControl("ulc", value3);

			if ((iValue = RtfUtilities.ToRtfUnit(characterFormat.Kerning, RtfUnit.HalfPts)) != 0)
				writer.WriteControl("kerning", iValue);

			// Spacing is written twice, in quarter-points and in twips, and each unit that
			// converts to zero is left out independently.
			if ((iValue = RtfUtilities.ToRtfUnit(characterFormat.Spacing, RtfUnit.QuarterPts)) != 0)
				writer.WriteControl("expnd", iValue);

			if ((iValue = RtfUtilities.ToRtfUnit(characterFormat.Spacing, RtfUnit.Twips)) != 0)
				writer.WriteControl("expndtw", iValue);

			// Position is written as a magnitude, with the direction carried by the control: -3
			// becomes dn with the converted 3, and +3 becomes up.
			if ((iValue = RtfUtilities.ToRtfUnit(Math.Abs(characterFormat.Position), RtfUnit.HalfPts)) != 0)
				writer.WriteControl(characterFormat.Position < 0 ? "dn" : "up", iValue);

			// A scaling of 100 percent is left out.
			if (characterFormat.Scaling != 100)
				writer.WriteControl("charscalex", characterFormat.Scaling);

			// The invariant culture writes no language. Any other culture writes its LCID for both
			// lang and langnp.
			if (!characterFormat.Language.Equals(CultureInfo.InvariantCulture))
			{
				writer.WriteControl("lang", characterFormat.Language.LCID);
				writer.WriteControl("langnp", characterFormat.Language.LCID);
			}

			if (characterFormat.Border.Style != BorderStyle.None)
			{
				writer.WriteControl("chbrdr");
				this.WriteBorder(characterFormat.Border);
			}
		}

		/// <summary>
		/// Writes only properties set directly in characterFormatData (non-null), but takes
		/// colours, fonts, language and border values from the resolved characterFormat. Boolean
		/// flags are written only when explicitly true.
		/// </summary>
		protected void WriteCharacterFormat(CharacterFormat characterFormat, CharacterFormatData characterFormatData)
		{
			int iValue = 0;

			writer.WriteControl(characterFormatData.RightToLeft == true ? "rtlch" : "ltrch");

			if (characterFormatData.Style != null)
			{
				int characterStyleIndex = characterStyles[characterFormatData.Style];

				if (characterStyleIndex < 0)
					throw new InvalidOperationException("Character style is not defined inside this document.");

				writer.WriteControl("cs", characterStyleIndex);
			}

			if (characterFormatData.Fonts != null)
				this.WriteFonts(characterFormat.Fonts);

			if (characterFormatData.Size != null)
				writer.WriteControl("fs", RtfUtilities.ToRtfUnit(characterFormatData.Size.Value, RtfUnit.HalfPts));

			if (characterFormatData.Bold == true)
				writer.WriteControl("b");

			if (characterFormatData.Italic == true)
				writer.WriteControl("i");

			int value;
			if (characterFormatData.FontColor != null && !characterFormat.FontColor.IsEmpty && ColorTable.TryGetValue(characterFormat.FontColor, out value) && value >= 0)
				writer.WriteControl("cf", value);

			// Shading is written when either a highlight or shading is set directly, using the
			// resolved background colour.
			if (characterFormatData.HighlightColor != null || characterFormatData.Shading != null)
			{
				int value2;
				if (!characterFormat.ResolvedBackgroundColor.IsEmpty && ColorTable.TryGetValue(characterFormat.ResolvedBackgroundColor, out value2) && value2 >= 0)
					writer.WriteControl("chcbpat", value2);
			}

			if (characterFormatData.HighlightColor != null)
			{
				int value1;
				if (!characterFormat.HighlightColor.IsEmpty && ColorTable.TryGetValue(characterFormat.HighlightColor, out value1) && value1 >= 0)
					writer.WriteControl("highlight", value1);
			}

			if (characterFormatData.Strikethrough == true)
				writer.WriteControl("strike");

			if (characterFormatData.DoubleStrikethrough == true)
				writer.WriteControl("striked", 1);

			if (characterFormatData.Subscript == true)
				writer.WriteControl("sub");

			if (characterFormatData.Superscript == true)
				writer.WriteControl("super");

			if (characterFormatData.AllCaps == true)
				writer.WriteControl("caps");

			if (characterFormatData.SmallCaps == true)
				writer.WriteControl("scaps");

			if (characterFormatData.Hidden == true)
				writer.WriteControl("v");

			if (characterFormatData.UnderlineStyle != null)
				writer.WriteControl(RtfConvert.FromUnderlineType(characterFormatData.UnderlineStyle.Value));

			int value3;
			if (characterFormatData.UnderlineColor != null && !characterFormat.UnderlineColor.IsEmpty && ColorTable.TryGetValue(characterFormat.UnderlineColor, out value3) && value3 >= 0)
				writer.WriteControl("ulc", value3);

			if (characterFormatData.Kerning != null)
			{
				if ((iValue = RtfUtilities.ToRtfUnit(characterFormatData.Kerning.Value, RtfUnit.HalfPts)) != 0)
					writer.WriteControl("kerning", iValue);
			}

			if (characterFormatData.Spacing != null)
			{
				if ((iValue = RtfUtilities.ToRtfUnit(characterFormatData.Spacing.Value, RtfUnit.QuarterPts)) != 0)
					writer.WriteControl("expnd", iValue);

				if ((iValue = RtfUtilities.ToRtfUnit(characterFormatData.Spacing.Value, RtfUnit.Twips)) != 0)
					writer.WriteControl("expndtw", iValue);
			}

			if (characterFormatData.Position != null)
			{
				if ((iValue = RtfUtilities.ToRtfUnit(Math.Abs(characterFormatData.Position.Value), RtfUnit.HalfPts)) != 0)
					writer.WriteControl(characterFormatData.Position < 0 ? "dn" : "up", iValue);
			}

			if (characterFormatData.Scaling != null && characterFormatData.Scaling != 100)
				writer.WriteControl("charscalex", characterFormatData.Scaling.Value);

			if (characterFormatData.Language != null && !characterFormat.Language.Equals(CultureInfo.InvariantCulture))
			{
				writer.WriteControl("lang", characterFormat.Language.LCID);
				writer.WriteControl("langnp", characterFormat.Language.LCID);
			}

			if (characterFormatData.Border != null)
			{
				if (characterFormat.Border.Style != BorderStyle.None)
				{
					writer.WriteControl("chbrdr");
					this.WriteBorder(characterFormat.Border);
				}
			}
		}

		/// <summary>
		/// Only the ASCII font is looked up. An empty name, or one missing from FontTable, writes
		/// no f, so the font index already in effect stays.
		/// </summary>
		private void WriteFonts(Fonts fonts)
		{
			int fontIndex;

			if (!string.IsNullOrEmpty(fonts.ASCII) && FontTable.TryGetValue(fonts.ASCII, out fontIndex))
				writer.WriteControl("f", fontIndex);
		}

		/// <summary>
		/// Floating pictures become positioned shape groups, and inline pictures become a shppict
		/// group.
		/// </summary>
		private void WritePictureElement(Picture picture)
		{
			if (picture.Layout.IsFloating)
				this.WriteShapeElement(picture);
			else
				this.WriteShapePicture(picture);
		}

		/// <summary>
		/// Writes the picture in a shppict group, then a nonshppict group that holds a WMF copy
		/// when ExportPictureWithMetafile is on and stays empty otherwise.
		/// </summary>
		private void WriteShapePicture(Picture picture)
		{
			writer.WriteLine();
			writer.StartBlock();
			writer.WriteControlWithStar("shppict");

			this.WritePicture(picture, false, false);

			writer.EndBlock();
			writer.WriteLine();
			writer.StartBlock();
			writer.WriteControl("nonshppict");

			if (saveOptions.ExportPictureWithMetafile)
				this.WritePicture(picture, true, false);

			writer.EndBlock();
		}

		/// <summary>
		/// Writes a pict group: properties, fixed 100 percent scaling, size and goal size, the
		/// format control, and then the picture bytes as hex. wmfCopy forces a WMF conversion, and
		/// writeBulletPictureProperties selects the bullet property set.
		/// </summary>
		protected void WritePicture(Picture picture, bool wmfCopy, bool writeBulletPictureProperties)
		{
			MemoryStream memoryStream = null;

			writer.StartBlock();
			writer.WriteControl("pict");

			if (writeBulletPictureProperties)
				this.WriteBulletPictureProperties(picture);
			else
				this.WritePictureProperties(picture);

			// Picture Scaling
			writer.WriteControl("picscalex", 100);
			writer.WriteControl("picscaley", 100);

			// PictureSize
			writer.WriteControl("picw", RtfUtilities.ToRtfUnit(picture.Layout.Size.Width, RtfUnit.Twips));
			writer.WriteControl("pich", RtfUtilities.ToRtfUnit(picture.Layout.Size.Height, RtfUnit.Twips));

			// Picture Goal size
			writer.WriteControl("picwgoal", RtfUtilities.ToRtfUnit(picture.Layout.Size.Width, RtfUnit.Twips));
			writer.WriteControl("pichgoal", RtfUtilities.ToRtfUnit(picture.Layout.Size.Height, RtfUnit.Twips));

			if (wmfCopy)
			{
				// The WMF copy path converts the picture whatever its original format.
				memoryStream = RtfGdiUtility.ConvertToWmf(picture.PictureStream);
				writer.WriteControl("wmetafile", 8);
			}
			else
			{
				switch (picture.Format)
				{
					case PictureFormat.Emf:
						// EMF Format
						writer.WriteControl("emfblip");
						break;
					case PictureFormat.Png:
						// PNG Format
						writer.WriteControl("pngblip");
						break;
					case PictureFormat.Jpeg:
						//JPEG Format
						writer.WriteControl("jpegblip");
						break;
					case PictureFormat.Gif:
					case PictureFormat.Tiff:
					{
						// Convert rasterized image format to PNG type.
						try
						{
							// GIF and TIFF are converted to PNG. If conversion throws, a
							// placeholder invalid-image stream is written instead, still tagged as
							// PNG.
							memoryStream = (MemoryStream)BitmapProcessor.Default.Convert(picture.PictureStream,
								BitmapEncodingFormat.Png);
						}
						catch
						{
							memoryStream = PictureData.invalidImage;
						}

						writer.WriteControl("pngblip");
						break;
					}

					case PictureFormat.Wmf:
						// WMF is rasterized at scale 1. When that yields null, the original
						// metafile bytes are written under the metafile control.
						memoryStream = (MemoryStream)BitmapProcessor.Default.RasterizeMetafile(picture.PictureStream, 1d);
						if (memoryStream != null)
							writer.WriteControl("pngblip");
						else
							writer.WriteControl("wmetafile", 8);

						break;

					case PictureFormat.Svg:
						// Rasterize SVG image to PNG format.
						Stream rasterizedImageStream = null;

						// SVG is rasterized to PNG, with the invalid-image placeholder when
						// rasterizing fails.
						if (SvgDocumentFactory.TryRasterizeSvg(picture.PictureStream, ref rasterizedImageStream))
							memoryStream = (MemoryStream)rasterizedImageStream;
						else
							memoryStream = PictureData.invalidImage;

						writer.WriteControl("pngblip");
						break;
				}
			}

			int index = 0;
			// With no converted stream, as for EMF, PNG, JPEG or failed WMF rasterizing, the
			// original picture bytes are hex-encoded.
			string hexString = RtfWriterHelper.ConvertStreamToHexString(memoryStream == null ? picture.PictureStream : memoryStream);

			if (memoryStream != null)
				memoryStream.Dispose();

			// The hex text is split into lines of 100 characters: 250 characters give two full
			// lines and a final 50, while 200 give two lines and an empty remainder.
			int counter = (hexString.Length / 100);

			for (int i = 0; i < counter; i++)
			{
				writer.WriteText(hexString.Substring(index, 100), false);
				writer.WriteLine();

				index = index + 100;
			}

			writer.WriteText(hexString.Substring(index), false);
			writer.EndBlock();
		}

		/// <summary>
		/// shapeType and fIsBullet are written first with fixed values, so preserved copies of
		/// those two keys are skipped to avoid writing them twice.
		/// </summary>
		private void WriteBulletPictureProperties(Picture picture)
		{
			writer.StartBlock();
			writer.WriteControlWithStar("picprop");

			this.WriteShapeProperty("shapeType", "75");
			this.WriteShapeProperty("fIsBullet", "1");

			RtfPreservedShapeProperties preservedProperties = picture.Tag as RtfPreservedShapeProperties;
			if (preservedProperties != null)
			{
				int index = 0;

				foreach (KeyValuePair<string, object> property in preservedProperties.ShapeProperties)
				{
					switch (property.Key)
					{
						case "shapeType":
						case "fIsBullet":
							continue;
					}

					// index counts only the properties actually written, so line breaks come
					// before the 1st, 6th and 11th written property.
					if ((index % 5) == 0)
						writer.WriteLine();

					this.WriteShapeProperty(property.Key, property.Value);
					index++;
				}
			}

			writer.EndBlock();
		}

		private void WritePictureProperties(Picture picture)
		{
			writer.StartBlock();
			writer.WriteControlWithStar("picprop");

			if (picture.Hidden)
				this.WriteShapeProperty("fHidden", "1");

			// Rotation is written scaled by 65536, so 90 becomes 5898240.
			if (picture.Layout.Transform.Rotation != 0)
				this.WriteShapeProperty("rotation", (picture.Layout.Transform.Rotation * 65536).ToString());

			RtfPreservedShapeProperties preservedProperties = picture.Tag as RtfPreservedShapeProperties;
			if (preservedProperties != null)
			{
				foreach (KeyValuePair<string, object> property in preservedProperties.ShapeProperties)
					this.WriteShapeProperty(property.Key, property.Value);
			}

			writer.EndBlock();
		}

		/// <summary>
		/// Writes a shp group: a shpinst part with the bounding rectangle, anchors, wrapping and
		/// shape properties, an optional text box body, and a shprslt part.
		/// </summary>
		private void WriteShapeElement(DrawingElement drawingElement)
		{
			Picture picture = drawingElement as Picture;
			TextBox textBox = drawingElement as TextBox;
			// When IsFloating is true the layout is read as a FloatingLayout, and every access to
			// floating below is guarded by isFloating.
			bool isFloating = drawingElement.Layout.IsFloating;

			FloatingLayout floating = drawingElement.Layout as FloatingLayout;

			writer.WriteLine();

			writer.StartBlock();
			writer.WriteControl("shp");
			{
				writer.StartBlock();
				writer.WriteControlWithStar("shpinst");

				// Only Left and Top position types carry a numeric offset; other alignments place
				// the rectangle at 0. Right and bottom are offset plus size, so a shape 100 wide
				// at 50 spans 50 to 150 before conversion.
				double horzPos = isFloating && floating.HorizontalPosition.PositionType == HorizontalPositionType.Left ? floating.HorizontalPosition.Value : 0;
				double verPos = isFloating && floating.VerticalPosition.PositionType == VerticalPositionType.Top ? floating.VerticalPosition.Value : 0;

				writer.WriteControl("shpleft", RtfUtilities.ToRtfUnit(horzPos, RtfUnit.Twips));
				writer.WriteControl("shptop", RtfUtilities.ToRtfUnit(verPos, RtfUnit.Twips));

				writer.WriteControl("shpright", RtfUtilities.ToRtfUnit(horzPos + drawingElement.Layout.Size.Width, RtfUnit.Twips));
				writer.WriteControl("shpbottom", RtfUtilities.ToRtfUnit(verPos + drawingElement.Layout.Size.Height, RtfUnit.Twips));

				// Inline shapes are anchored to the column and the paragraph, with wrap mode 3 and
				// shpwrk 0.
				writer.WriteControl(isFloating
					? RtfConvert.FromShapeTokenHorizontalPositionAnchor(floating.HorizontalPosition.RelativeTo)
					: "shpbxcolumn");

				writer.WriteControl("shpbxignore");
				writer.WriteControl(isFloating ? RtfConvert.FromShapeTokenVerticalPositionAnchor(floating.VerticalPosition.RelativeTo) : "shpbypara");
				writer.WriteControl("shpbyignore");
				writer.WriteControl("shpwr", isFloating ? RtfConvert.FromTextWrappingStyle(floating.WrappingStyle) : 3);
				writer.WriteControl("shpwrk", isFloating ? RtfConvert.FromWrapTextType(floating.WrapText) : 0);

				if (isFloating)
				{
					// Behind-text and in-front-of-text styles fix the below-text flag; other
					// wrapping styles take it from BehindText.
					switch (floating.WrappingStyle)
					{
						case TextWrappingStyle.BehindText:
							writer.WriteControl("shpfblwtxt", 1);
							break;
						case TextWrappingStyle.InFrontOfText:
							writer.WriteControl("shpfblwtxt", 0);
							break;
						default:
							writer.WriteControl("shpfblwtxt", floating.BehindText ? 1 : 0);
							break;
					}
				}

				if (picture != null)
				{
					// Pictures get a shape type and a pib property whose value is the full picture
					// group. Text boxes get a different shape type, and other drawing elements
					// write neither.
					this.WriteShapeProperty("shapeType", "75");
					writer.WriteLine();
					this.WriteShapeProperty("pib", picture);
				}
				else if (textBox != null)
					this.WriteShapeProperty("shapeType", "202");

				if (isFloating)
				{
					// Wrap distances, position settings and text box margins are written in EMU or
					// as codes, formatted with the invariant culture so the digits do not depend
					// on the current culture.
					this.WriteShapeProperty("dxWrapDistLeft", RtfUtilities.ToRtfUnit(floating.DistanceFromText.Left, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("dyWrapDistTop", RtfUtilities.ToRtfUnit(floating.DistanceFromText.Top, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("dxWrapDistRight", RtfUtilities.ToRtfUnit(floating.DistanceFromText.Right, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("dyWrapDistBottom", RtfUtilities.ToRtfUnit(floating.DistanceFromText.Bottom, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("posh", RtfConvert.FromShapeHorizontalPositionType(floating.HorizontalPosition.PositionType).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("posrelh", RtfConvert.FromShapeHorizontalPositionAnchor(floating.HorizontalPosition.RelativeTo).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("posv", RtfConvert.FromShapeVerticalPositionType(floating.VerticalPosition.PositionType).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("posrelv", RtfConvert.FromShapeVerticalPositionAnchor(floating.VerticalPosition.RelativeTo).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("fLayoutInCell", (floating.LayoutInCell ? 1 : 0).ToString(CultureInfo.InvariantCulture));
				}

				if (textBox != null)
				{
					this.WriteShapeProperty("dxTextLeft", RtfUtilities.ToRtfUnit(textBox.TextBoxFormat.InternalMargin.Left, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("dyTextTop", RtfUtilities.ToRtfUnit(textBox.TextBoxFormat.InternalMargin.Top, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("dxTextRight", RtfUtilities.ToRtfUnit(textBox.TextBoxFormat.InternalMargin.Right, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("dyTextBottom", RtfUtilities.ToRtfUnit(textBox.TextBoxFormat.InternalMargin.Bottom, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
					this.WriteShapeProperty("txflTextFlow", RtfConvert.FromTextBoxDirection(textBox.TextBoxFormat.TextDirection).ToString(CultureInfo.InvariantCulture));

					// Write Fill
					Color? fillColor = textBox.Fill.IsEmpty ? null : textBox.Fill.PrimaryColor as Color?;

					// An empty fill writes fFilled 0; otherwise the fill's primary colour is
					// converted to a shape colour integer.
					if (fillColor != null)
					{
						this.WriteShapeProperty("fFilled", "1");
						this.WriteShapeProperty("fillColor", RtfConvert.FromShapeColor(fillColor.Value).ToString(CultureInfo.InvariantCulture));
					}
					else
						this.WriteShapeProperty("fFilled", "0");

					// Write Outline
					SingleBorder? outlineFill = textBox.Outline.Width > 0 && !textBox.Outline.Fill.IsEmpty
						? new SingleBorder(BorderStyle.Single, textBox.Outline.Fill.PrimaryColor, textBox.Outline.Width)
						: (SingleBorder?)null;

					// An outline is written only when its width is above zero and its fill is not
					// empty. It is modelled as a single border with the fill's primary colour and
					// the outline width.
					if (outlineFill != null)
					{
						this.WriteShapeProperty("fLine", "1");
						this.WriteShapeProperty("lineColor", RtfConvert.FromShapeColor(outlineFill.Value.Color).ToString(CultureInfo.InvariantCulture));
						this.WriteShapeProperty("lineWidth", RtfUtilities.ToRtfUnit(outlineFill.Value.Width, RtfUnit.EMU).ToString(CultureInfo.InvariantCulture));
						switch (outlineFill.Value.Style)
						{
							case BorderStyle.Single:
							case BorderStyle.Thick:
							case BorderStyle.Triple:
								this.WriteShapeProperty("lineStyle", RtfConvert.FromShapeLineStyle(outlineFill.Value.Style).ToString(CultureInfo.InvariantCulture));
								break;
							case BorderStyle.Dotted:
							case BorderStyle.Dashed:
							case BorderStyle.DotDash:
							case BorderStyle.DotDotDash:
								this.WriteShapeProperty("lineDashing", RtfConvert.FromShapeLineDashing(outlineFill.Value.Style).ToString(CultureInfo.InvariantCulture));
								break;
						}
					}
					else
						this.WriteShapeProperty("fLine", "0");
				}

				// Properties preserved from reading are replayed after the computed ones, with a
				// line break before every fifth.
				RtfPreservedShapeProperties preservedProperties = drawingElement.Tag as RtfPreservedShapeProperties;
				if (preservedProperties != null)
				{
					int index = 0;

					foreach (KeyValuePair<string, object> property in preservedProperties.ShapeProperties)
					{
						if ((index % 5) == 0)
							writer.WriteLine();

						this.WriteShapeProperty(property.Key, property.Value);
						index++;
					}
				}

				// Text box content is written as blocks at nesting level 0 inside shptxt.
				if (textBox != null)
				{
					writer.WriteLine();

					writer.StartBlock();
					writer.WriteControl("shptxt");

					this.WriteBlocks(textBox.Blocks, 0);

					writer.EndBlock();
				}

				writer.EndBlock();
			}
			writer.WriteLine();
			writer.StartBlock();
			writer.WriteControl("shprslt");
			{
				// The result group holds a fallback paragraph with a WMF copy of the picture when
				// ExportPictureWithMetafile is on; otherwise it is empty.
				if (picture != null && saveOptions.ExportPictureWithMetafile)
				{
					writer.WriteControl("par");
					writer.WriteControl("pard");
					writer.WriteControl("ql");
					writer.WriteControl("li", 0);
					writer.WriteControl("ri", 0);
					writer.WriteControl("widctlpar");

					this.WritePicture(picture, true, false);
				}
			}
			writer.EndBlock();
			writer.EndBlock();
		}

		/// <summary>
		/// Writes an sp group holding sn with the name and sv with the value. Strings are written
		/// as text, and Picture values as a nested pict group after a blank; any other value type
		/// leaves sv empty.
		/// </summary>
		protected void WriteShapeProperty(string name, object value)
		{
			writer.StartBlock();
			writer.WriteControl("sp");

			writer.StartBlock();
			writer.WriteControl("sn");
			writer.WriteText(name, false);
			writer.EndBlock();

			writer.StartBlock();
			writer.WriteControl("sv");

			string strValue = value as string;
			if (strValue != null)
				writer.WriteText(strValue, false);
			else
			{
				Picture picValue = value as Picture;
				if (picValue != null)
				{
					writer.WriteBlank();

					this.WritePicture(picValue, false, false);
				}
			}

			writer.EndBlock();
			writer.EndBlock();
		}

		/// <summary>
		/// Replays a shape captured from input. Each stored coordinate and flag is written only
		/// when present, followed by the properties with a line break before every fifth, the text
		/// box blocks at level 0, and an empty shprslt group.
		/// </summary>
		private void WritePreservedShapeContent(RtfPreservedShapeContent content)
		{
			RtfPreservedShapeInstruction instruction = content.ShapeInstruction;

			writer.WriteLine();

			writer.StartBlock();
			writer.WriteControl("shp");
			{
				writer.StartBlock();
				writer.WriteControlWithStar("shpinst");

				if (instruction.Left.HasValue)
					writer.WriteControl("shpleft", instruction.Left.Value);

				if (instruction.Top.HasValue)
					writer.WriteControl("shptop", instruction.Top.Value);

				if (instruction.Right.HasValue)
					writer.WriteControl("shpright", instruction.Right.Value);

				if (instruction.Bottom.HasValue)
					writer.WriteControl("shpbottom", instruction.Bottom.Value);

				if (instruction.HorizontalPage)
					writer.WriteControl("shpbxpage");

				if (instruction.HorizontalMargin)
					writer.WriteControl("shpbxmargin");

				if (instruction.HorizontalColumn)
					writer.WriteControl("shpbxcolumn");

				if (instruction.HorizontalIgnore)
					writer.WriteControl("shpbxignore");

				if (instruction.VerticalPage)
					writer.WriteControl("shpbypage");

				if (instruction.VerticalMargin)
					writer.WriteControl("shpbymargin");

				if (instruction.VerticalParagraph)
					writer.WriteControl("shpbypara");

				if (instruction.VerticalIgnore)
					writer.WriteControl("shpbyignore");

				if (instruction.LinkId != null)
					writer.WriteControl("shplid", instruction.LinkId.Value);

				if (instruction.ZOrder != null)
					writer.WriteControl("shpz", instruction.ZOrder.Value);

				if (instruction.HeaderShape)
					writer.WriteControl("shpfhdr");

				if (instruction.LockAnchor)
					writer.WriteControl("shplockanchor");

				if (instruction.WrappingStyle != null)
					writer.WriteControl("shpwr", instruction.WrappingStyle.Value);

				if (instruction.WrapText != null)
					writer.WriteControl("shpwrk", instruction.WrapText.Value);

				if (instruction.RelativeZOrder != null)
					writer.WriteControl("shpfblwtxt", instruction.RelativeZOrder.Value);

				int index = 0;

				foreach (KeyValuePair<string, object> property in instruction.ShapeProperties)
				{
					if ((index % 5) == 0)
						writer.WriteLine();

					this.WriteShapeProperty(property.Key, property.Value);
					index++;
				}

				if (instruction.TextBox != null)
				{
					writer.StartBlock();
					writer.WriteControl("shptxt");

					this.WriteBlocks(instruction.TextBox.Blocks, 0);

					writer.EndBlock();
				}

				writer.EndBlock();
			}
			writer.StartBlock();
			writer.WriteControl("shprslt");
			writer.EndBlock();
			writer.EndBlock();
		}

		/// <summary>
		/// Writes a fixed picture: shape properties that mark it as a standard horizontal rule,
		/// fixed scale and size values, and a constant hex-encoded metafile payload on six lines.
		/// Nothing from the drawing element is read.
		/// </summary>
		private void WriteHorizontalRule(DrawingElement drawingElement)
		{
			writer.StartBlock();
			writer.WriteControl("pict");

			// Write PICPROP
			writer.StartBlock();
			writer.WriteControlWithStar("picprop");

			this.WriteShapeProperty("shapeType", "1");
			this.WriteShapeProperty("fFlipH", "0");
			this.WriteShapeProperty("fFlipV", "0");
			this.WriteShapeProperty("fillColor", "10526880");
			this.WriteShapeProperty("fFilled", "1");
			this.WriteShapeProperty("fLine", "0");
			this.WriteShapeProperty("alignHR", "1");
			this.WriteShapeProperty("dxHeightHR", "30");
			this.WriteShapeProperty("fStandardHR", "1");
			this.WriteShapeProperty("fHorizRule", "1");
			this.WriteShapeProperty("fLayoutInCell", "1");

			writer.EndBlock();

			// Write size and other properties of horizontal rule
			writer.WriteControl("picscalex", 907);
			writer.WriteControl("picscaley", 6);
			writer.WriteControl("picw", 1764);
			writer.WriteControl("pich", 882);
			writer.WriteControl("picwgoal", 1000);
			writer.WriteControl("pichgoal", 500);
			writer.WriteControl("wmetafile", 8);
			writer.WriteText("010009000003c800000006001c00000000000400000003010800050000000b0200000000050000000c023300c60e040000002e0118001c000000fb02a4ff0000", false);
			writer.WriteLine();
			writer.WriteText("000000009001000000ee0440002243616c6962726900000000000000000000000000000000000000000000000000040000002d010000040000002d0100000400", false);
			writer.WriteLine();
			writer.WriteText("00002d0100000400000002010100050000000902000000020d000000320a560000000100040000000000c50e3200200036000500000009020000000203000000", false);
			writer.WriteLine();
			writer.WriteText("1e0007000000fc020000a0a0a0000000040000002d01010008000000fa02050000000000ffffff00040000002d0102000e00000024030500ffffffffffff3200", false);
			writer.WriteLine();
			writer.WriteText("c40e3200c40effffffffffff08000000fa0200000000000000000000040000002d01030007000000fc020000ffffff000000040000002d010400040000002701", false);
			writer.WriteLine();
			writer.WriteText("ffff1c000000fb021400090000000000bc02000000ee0102022253797374656d00356b000000708aa18968020000a001000000000000bb139245040000002d010500040000002d010500030000000000", false);
			writer.WriteLine();

			writer.EndBlock();
		}

		/// <summary>
		/// Writes a field group: optional dirty and locked flags, an fldinst group holding the
		/// field's character format, type keyword, instruction inlines and any form data, and then
		/// an fldrslt group with the result inlines.
		/// </summary>
		private void WriteField(Field field)
		{
			writer.WriteLine();

			writer.StartBlock();
			writer.WriteControl("field");

			if (field.IsDirty)
				this.Writer.WriteControl("flddirty");

			if (field.IsLocked)
				this.Writer.WriteControl("fldlock");

			writer.StartBlock();
			writer.WriteControlWithStar("fldinst");

			writer.StartBlock();
			this.WriteCharacterFormat(field.CharacterFormat);

			if (field.FieldType != FieldType.FieldNone)
			{
				writer.WriteText(RtfConvert.FromFieldType(field.FieldType), false);
				writer.WriteBlank();
			}

			if (field.InstructionInlines.Count > 0)
				this.WriteInlines(field.InstructionInlines);

			writer.EndBlock();

			// Form field data sits inside fldinst, after the group that holds the instruction
			// text.
			if (field.HasFormData)
				this.WriteFormFieldData(field.FormData);

			writer.EndBlock();

			writer.StartBlock();
			writer.WriteControlWithStar("fldrslt");

			// Result inlines are resolved with the list items computed in the constructor.
			InlineCollection resultInlines = field.GetResultInlines(this.listItems);

			if (resultInlines.Count > 0)
				this.WriteInlines(resultInlines);

			writer.EndBlock();

			writer.EndBlock();
		}

		/// <summary>
		/// Type-specific data comes first, then the own-help and own-status flags, name,
		/// protection, recalculation, macros, and the help and status texts. The flags and their
		/// text groups test the same strings, so each flag appears only together with its text.
		/// </summary>
		private void WriteFormFieldData(FormFieldData data)
		{
			writer.StartBlock();
			writer.WriteControlWithStar("formfield");

			writer.StartBlock();

			FormTextData textData = data as FormTextData;
			if (textData != null)
				this.WriteFormTextData(textData);
			else
			{
				FormCheckBoxData checkBoxData = data as FormCheckBoxData;
				if (checkBoxData != null)
					this.WriteFormCheckBoxData(checkBoxData);
				else
				{
					FormDropDownData dropDownData = data as FormDropDownData;
					if (dropDownData != null)
						this.WriteFormDropDownData(dropDownData);
				}
			}

			if (!string.IsNullOrEmpty(data.HelpText))
				Writer.WriteControl("ffownhelp");

			if (!string.IsNullOrEmpty(data.StatusText))
				Writer.WriteControl("ffownstat");

			if (!string.IsNullOrEmpty(data.Name))
			{
				writer.StartBlock();
				writer.WriteControlWithStar("ffname");
				writer.WriteText(data.Name, false);
				writer.EndBlock();
			}

			// A disabled field is written as protected.
			if (!data.Enabled)
				this.Writer.WriteControl("ffprot", 1);

			if (data.CalculateOnExit)
				this.Writer.WriteControl("ffrecalc", 1);

			if (!string.IsNullOrEmpty(data.EntryMacro))
			{
				writer.StartBlock();
				writer.WriteControlWithStar("ffentrymcr");
				writer.WriteText(data.EntryMacro, false);
				writer.EndBlock();
			}

			if (!string.IsNullOrEmpty(data.ExitMacro))
			{
				writer.StartBlock();
				writer.WriteControlWithStar("ffexitmcr");
				writer.WriteText(data.ExitMacro, false);
				writer.EndBlock();
			}

			if (!string.IsNullOrEmpty(data.HelpText))
			{
				writer.StartBlock();
				writer.WriteControlWithStar("ffhelptext");
				writer.WriteText(data.HelpText, false);
				writer.EndBlock();
			}

			if (!string.IsNullOrEmpty(data.StatusText))
			{
				writer.StartBlock();
				writer.WriteControlWithStar("ffstattext");
				writer.WriteText(data.StatusText, false);
				writer.EndBlock();
			}

			writer.EndBlock();
			writer.EndBlock();
		}

		private void WriteFormTextData(FormTextData data)
		{
			this.Writer.WriteControl("fftype", 0);
			this.Writer.WriteControl("fftypetxt", RtfConvert.FromFormFieldTextType(data.TextType));

			// A maximum length of int.MaxValue writes no ffmaxlen.
			if (data.MaximumLength != int.MaxValue)
				this.Writer.WriteControl("ffmaxlen", data.MaximumLength);

			if (!string.IsNullOrEmpty(data.DefaultValue))
			{
				writer.StartBlock();
				writer.WriteControlWithStar("ffdeftext");
				writer.WriteText(data.DefaultValue, false);
				writer.EndBlock();
			}

			if (!string.IsNullOrEmpty(data.ValueFormat))
			{
				writer.StartBlock();
				writer.WriteControlWithStar("ffformat");
				writer.WriteText(data.ValueFormat, false);
				writer.EndBlock();
			}
		}

		private void WriteFormCheckBoxData(FormCheckBoxData data)
		{
			this.Writer.WriteControl("fftype", 1);

			// An unset check box value writes ffres 25 instead of 1 or 0.
			if (data.Value != null)
				this.Writer.WriteControl("ffres", data.Value.Value ? 1 : 0);
			else
				this.Writer.WriteControl("ffres", 0x19); // 25

			this.Writer.WriteControl("fftypetxt", 0);

			if (data.Size != null)
			{
				this.Writer.WriteControl("ffsize", 1);
				this.Writer.WriteControl("ffhps", RtfUtilities.ToRtfUnit(data.Size.Value, RtfUnit.HalfPts));
			}

			this.Writer.WriteControl("ffdefres", data.DefaultValue ? 1 : 0);
		}

		private void WriteFormDropDownData(FormDropDownData data)
		{
			this.Writer.WriteControl("fftype", 2);

			if (data.SelectedItemIndex != null)
				this.Writer.WriteControl("ffres", data.SelectedItemIndex.Value);
			else
				this.Writer.WriteControl("ffres", 0x19); // 25

			this.Writer.WriteControl("fftypetxt", 0);
			this.Writer.WriteControl("ffhaslistbox");

			// The default index is always written, and each item becomes its own ffl group, in
			// order.
			this.Writer.WriteControl("ffdefres", data.DefaultItemIndex);

			foreach (string item in data.Items)
			{
				writer.StartBlock();
				writer.WriteControlWithStar("ffl");
				writer.WriteText(item, false);
				writer.EndBlock();
			}
		}

		/// <summary>
		/// The hyperlink is converted into an equivalent field and written through WriteField.
		/// </summary>
		private void WriteHyperlink(Hyperlink hyperlink)
		{
			this.WriteField(RtfWriterHelper.ConvertHyperlinkToField(hyperlink));
		}

		/// <summary>
		/// Start and end are written as separate groups that carry the same bookmark name, which is
		/// what pairs them.
		/// </summary>
		private void WriteBookmarkStart(BookmarkStart bookmark)
		{
			writer.StartBlock();
			writer.WriteControlWithStar("bkmkstart");
			writer.WriteText(bookmark.Name, false);
			writer.EndBlock();
		}

		private void WriteBookmarkEnd(BookmarkEnd bookmark)
		{
			writer.StartBlock();
			writer.WriteControlWithStar("bkmkend");
			writer.WriteText(bookmark.Name, false);
			writer.EndBlock();
		}

		/// <summary>
		/// The first note mark found in the note's paragraphs is written into the main text before
		/// the footnote group, so the reference appears where the note sits. The note blocks,
		/// including that mark, then follow inside the group at level 0.
		/// </summary>
		private void WriteFootnote(Note note)
		{
			SpecialCharacter noteMarkSpecialChar = null;

			foreach (Block block in note.Blocks)
			{
				Paragraph para = block as Paragraph;
				if (para != null)
				{
					foreach (Inline inline in para.Inlines)
					{
						SpecialCharacter specialChar = inline as SpecialCharacter;
						if (specialChar != null && specialChar.CharacterType == SpecialCharacterType.NoteMark)
						{
							noteMarkSpecialChar = specialChar;
							break;
						}
					}

					if (noteMarkSpecialChar != null)
						break;
				}
			}

			if (noteMarkSpecialChar != null)
				WriteSpecialCharacter(noteMarkSpecialChar);

			writer.StartBlock();
			writer.WriteControl("footnote");

			// Endnotes share the footnote group and are told apart by ftnalt.
			if (note.NoteType == NoteType.Endnote)
				writer.WriteControl("ftnalt");

			WriteBlocks(note.Blocks, 0);
			writer.EndBlock();
		}

		/// <summary>
		/// Shape content is replayed as a shape group, and raw preserved content is written
		/// verbatim on its own line followed by a blank. Any other tag writes nothing.
		/// </summary>
		private void WritePreservedInline(PreservedInline preservedInline)
		{
			RtfPreservedShapeContent shapeContent = preservedInline.Tag as RtfPreservedShapeContent;
			if (shapeContent != null)
				this.WritePreservedShapeContent(shapeContent);
			else
			{
				RtfPreservedInlineContent inlineContent = preservedInline.Tag as RtfPreservedInlineContent;
				if(inlineContent != null)
				{
					writer.WriteLine();
					writer.WritePlainText(inlineContent.Content);
					writer.WriteBlank();
				}
			}
		}

		#endregion

		#region Misc Methods

		/// <summary>
		/// The style control is always written, so a None style still produces its token. Colour
		/// and width are added only for visible styles, and colour only when it has a non-negative
		/// ColorTable index.
		/// </summary>
		protected void WriteBorder(SingleBorder border)
		{
			writer.WriteControl(RtfConvert.FromBorderStyle(border.Style));

			if (border.Style != BorderStyle.None)
			{
				int value;
				if (!border.Color.IsEmpty && ColorTable.TryGetValue(border.Color, out value) && value >= 0)
					writer.WriteControl("brdrcf", value);

				writer.WriteControl("brdrw", RtfUtilities.ToRtfUnit(border.Width, RtfUnit.Twips));
			}
		}

		#endregion

		#region RtfTableCellRowSpan

		/// <summary>
		/// There is one instance of this class created for each table cell, for which the
		/// vertically merged option is set to true. Its properties i.e. RowSpan and TableCell
		/// are used in calculating the number of rows to span for particular cell, while the
		/// table is being written to .rtf stream.
		/// </summary>
		private class RtfTableCellRowSpan
		{
			#region Properties

			/// <summary>
			/// Gets the table cell object for vertically merged cells.
			/// </summary>
			public TableCell TableCell { get; private set; }

			/// <summary>
			/// Gets the number of rows to span for a vertically merged cell.
			/// </summary>
			public int RowSpan { get; private set; }

			#endregion

			#region Constructors

			/// <summary>
			/// Constructor to initialize the RtfTableCellRowSpan object for a given table cell.
			/// </summary>
			/// <param name="tableCell">TableCell object for vertically merged cell.</param>
			public RtfTableCellRowSpan(TableCell tableCell)
			{
				this.TableCell = tableCell;
				// The remaining span starts at the cell's full RowSpan, and WriteTableRow
				// decrements it once after each following row is written.
				this.RowSpan = tableCell.RowSpan;
			}

			#endregion

			#region Methods

			/// <summary>
			/// Decrement RowSpan, for current instance of RtfTableCellRowSpan, by 1.
			/// </summary>
			public void DecrementRowSpan()
			{
				this.RowSpan--;
			}

			#endregion
		}

		#endregion
	}
}
