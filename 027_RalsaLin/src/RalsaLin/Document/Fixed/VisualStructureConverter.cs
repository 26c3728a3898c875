/*
 * Builds an editable DocumentModel from recognized visual structure: sections, pages, paragraphs,
 * text runs and tables with their geometry and formatting. Convert drives the work; it first
 * derives document-wide default paragraph and character formats from majority values, then walks
 * each section's pages, copying format with the Set* helpers and content with the Convert*
 * methods. Every paragraph made through AddParagraph counts against a per-instance limit, and the
 * action chosen when it runs out can end conversion early or switch SetText into marking run text.
 * Content that spans a page boundary is either joined to the previous paragraph or separated by an
 * explicit page break.
 */
using External.Fixed.Structure;
namespace RalsaLin.Document.Fixed {
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using System.Text;
	using External.Fixed;
	using External.Fixed.Content;
	using External.Fixed.StructureRecognition;
	using RalsaLin.Collections;
	using Align = External.Fixed.Structure.Align;
	using LineSpaceType = External.Fixed.Structure.LineSpaceType;
	using Table = Document.Tables.Table;
	using TableCell = Document.Tables.TableCell;
	using TableRow = Document.Tables.TableRow;
	using TableColumn = Document.Tables.TableColumn;
	using TableCellFormat = Document.Tables.TableCellFormat;
	using TableFormat = Document.Tables.TableFormat;
	using TableRowFormat = Document.Tables.TableRowFormat;
	using TableWidth = Document.Tables.TableWidth;
	using TableWidthUnit = Document.Tables.TableWidthUnit;
	using TableRowHeight = Document.Tables.TableRowHeight;
	using TableRowHeightRule = Document.Tables.TableRowHeightRule;

	/// <summary>
	/// Holds per-conversion state (the paragraph budget and the optional random source), so each
	/// instance is meant for one Convert call at a time.
	/// </summary>
	internal sealed class VisualStructureConverter {

		/// <summary>
		/// Text written over part of a run's text once trial mode is on; its length also sets the
		/// shortest run text that can be marked.
		/// </summary>
		private const string trialMessage = "TRIAL";

		/// <summary>
		/// Number of paragraphs AddParagraph may still create before the limit action fires;
		/// Convert resets it for each document.
		/// </summary>
		private int paragraphCounter;
        /// <summary>
        /// Stays null until the limit action asks to continue in trial mode; SetText marks text
        /// only while this is set.
        /// </summary>
        private Random randomGenerator;

		public DocumentModel Convert(VisualCollection<SectionVisual> visualSections) {
			var document = new DocumentModel();
			// The budget is derived from two properties of the new document minus 130; a negative
			// result means no limit, so int.MaxValue is used.
			if ((paragraphCounter = document.HashFactorA - document.HashFactorB - 130) < 0) {
				paragraphCounter = int.MaxValue;
			}
			visualSections.ForEach(s => s.Normalize(true));
			// Defaults are taken from all paragraphs and texts in every section before any block
			// is built, so each block's own format is compared against them.
			SetParagraphFormat(document.DefaultParagraphFormat, CreateRepresentativeParagraphVisual(visualSections.GetDescendants<ParagraphVisual>()));
			SetCharacterFormat(document.DefaultCharacterFormat, CreateRepresentativeTextVisual(visualSections.GetDescendants<TextVisual>()));
			foreach (SectionVisual visualSection in visualSections) {
				var section = new Section(document);
				document.Sections.Add(section);
				SetPageSetup(section.PageSetup, visualSection);
				// Set only to the last visual of the previous page, so the page-break check and
				// the paragraph join below run just for the first visual on each later page.
				Visual visualPrevious = null;
				foreach (PageVisual visualPage in visualSection.Children) {
					foreach (var visual in visualPage.Children) {
						if (visualPrevious != null) {
							// Empty space left below the previous page's last visual, down to the
							// bottom margin.
							double gap = visualSection.Bounds.Bottom - visualSection.Margins.Bottom - visualPrevious.Bounds.Bottom;
							// When the free space would have held this visual, the previous page
							// must have ended on purpose, so a page break is kept instead of
							// letting content flow.
							if (gap > visual.MinimumHeight) {
								// False means the paragraph limit stopped conversion; the partly
								// built document is returned as is.
								if (!AddPageBreak(section)) {
									return document;
								}
								// After a break the two pages are not joined into one paragraph.
								visualPrevious = null;
							}
						}
						switch (visual.VisualType) {
							case VisualType.Paragraph: {
								var visualParagraph = (ParagraphVisual)visual;
								Paragraph paragraph = null;
								// A paragraph that continues one cut off at the end of the
								// previous page is appended to the last block; only its
								// space-after is taken from the new part.
								if (visualPrevious != null && visualPrevious.VisualType == VisualType.Paragraph && visualParagraph.IsWithPrevious((ParagraphVisual)visualPrevious)) {
									paragraph = (Paragraph)section.Blocks[section.Blocks.Count - 1];
									if (paragraph.ParagraphFormat.SpaceAfter != visualParagraph.SpaceAfter) {
										paragraph.ParagraphFormat.SpaceAfter = visualParagraph.SpaceAfter;
									}
								}
								else {
									paragraph = AddParagraph(section.Blocks);
									if (paragraph == null) {
										return document;
									}
									SetParagraphFormat(paragraph.ParagraphFormat, visualParagraph);
								}
								ConvertParagraph(paragraph, visualParagraph);
								break;
							}
							case VisualType.Table: {
								var visualTable = (TableVisual)visual;
								Table table = null;
								// An empty paragraph is put between two tables so they do not sit
								// directly next to each other; it is created directly and does not
								// count toward the paragraph limit.
								if (section.Blocks.Count > 0 && section.Blocks[section.Blocks.Count - 1] is Table) {
									section.Blocks.Add(new Paragraph(document));
								}
								section.Blocks.Add(table = new Table(document, false));
								SetTableFormat(table.TableFormat, visualTable);
								ConvertTable(table, visualTable);
								break;
							}
						}
						// Cleared after every visual so that only the page's last visual is left
						// to compare with the next page.
						visualPrevious = null;
					}
					visualPrevious = visualPage.Children.Last;
				}
			}
			return document;
		}

		private Paragraph AddParagraph(BlockCollection blocks) {
			// Post-decrement means the action fires exactly when the counter is at zero, e.g. a
			// budget of 3 lets three paragraphs through and the fourth call triggers it;
			// afterwards the counter is negative and the action does not fire again.
			if (paragraphCounter-- == 0) {
				// Stop makes the callers return early, ContinueAsTrial turns on text marking in
				// SetText, and any other answer throws.
				switch (ComponentInfo.OnLimitReached(blocks.Parent.Document)) {
					case FreeLimitReachedAction.Stop:
						return null;
					case FreeLimitReachedAction.ContinueAsTrial:
						randomGenerator = new Random();
						break;
					default:
						throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
				}
			}
			var paragraph = new Paragraph(blocks.Parent.Document);
			blocks.Add(paragraph);
			return paragraph;
		}

		private bool AddPageBreak(Section section) {
			// The break goes into the last block when it is a paragraph; after a table or in an
			// empty section a new paragraph is added for it.
			var paragraph = (section.Blocks.Count > 0 ? section.Blocks[section.Blocks.Count - 1] as Paragraph : null);
			if (paragraph == null) {
				paragraph = AddParagraph(section.Blocks);
			}
			if (paragraph == null) {
				return false;
			}
			// Space after is cleared so the break paragraph adds no extra gap above the next
			// page's content.
			if (paragraph.ParagraphFormat.SpaceAfter != 0) {
				paragraph.ParagraphFormat.SpaceAfter = 0;
			}
			paragraph.Inlines.Add(new SpecialCharacter(paragraph.Document, SpecialCharacterType.PageBreak));
			return true;
		}

		private void ConvertParagraph(Paragraph para, ParagraphVisual visualPara) {
			Run r = null;
			CharacterFormat charFormat = null;
			var text = new StringBuilder();
			// When continuing a paragraph, its last run is reused with a separating space, and the
			// builder is seeded with that run's whole text because SetText replaces the run text
			// instead of appending.
			if (para.Inlines.Count > 0 && para.Inlines[para.Inlines.Count - 1].ElementType == ElementType.Run) {
				r = (Run)para.Inlines[para.Inlines.Count - 1];
				r.Text += " ";
				charFormat = r.CharacterFormat;
				text.Append(r.Text);
			}
			foreach (var visualLine in visualPara.Children) {
				// With manual line breaks each line after the first is led by a line break, and
				// the current run is closed so the next line starts a new run.
				if (para.Inlines.Count > 0 && visualPara.IsManualLineBreak) {
					para.Inlines.Add(new SpecialCharacter(para.Document, SpecialCharacterType.LineBreak));
					if (r != null) {
						SetText(r, text);
						r = null;
					}
				}
				foreach (var visualContent in visualLine.Children) {
					// Any non-text visual closes the current run, so text on both sides of it ends
					// up in separate runs.
					if (visualContent.VisualType != VisualType.Text) {
						if (r != null) {
							SetText(r, text);
							r = null;
						}
					}
					switch (visualContent.VisualType) {
						case VisualType.Text: {
							var visualText = (TextVisual)visualContent;
							// Adjacent texts with the same size, weight, slant, font name and
							// color are merged into one run; their text is joined without any
							// added separator.
							if (r != null && IsEqualCharacterFormat(charFormat, visualText)) {
								text.Append(visualText.Text);
							}
							else {
								if (r != null) {
									SetText(r, text);
								}
								// The run is added to the paragraph before its text is known;
								// SetText fills it in when the run is closed.
								r = new Run(para.Document);
								charFormat = r.CharacterFormat;
								para.Inlines.Add(r);
								SetCharacterFormat(charFormat, visualText);
								text.Append(visualText.Text);
							}
							break;
						}
						// Images add nothing to the paragraph, though they still close the current
						// run above.
						case VisualType.Image:
							break;
					}
				}
			}
			if (r != null) {
				SetText(r, text);
			}
		}

		private void ConvertTable(Table table, TableVisual visualTable) {
			// Columns are added first, one per visual column with its width, before any row is
			// built.
			foreach (TableColumnVisual visualColumn in visualTable.Columns) {
				table.Columns.Add(new TableColumn(visualColumn.Width));
			}
			TableRow row = null;
			foreach (var visualRow in visualTable.Children) {
				table.Rows.Add(row = new TableRow(table.Document));
				SetTableRowFormat(row.RowFormat, visualRow);
				ConvertTableRow(row, visualRow);
			}
		}

		private void ConvertTableRow(TableRow row, TableRowVisual visualRow) {
			TableCell cell = null;
			foreach (var visualCell in visualRow.Children) {
				row.Cells.Add(cell = new TableCell(row.Document));
				SetTableCellFormat(cell.CellFormat, visualCell);
				ConvertTableCell(cell, visualCell);
			}
		}

		private void ConvertTableCell(TableCell cell, TableCellVisual visualCell) {
			// Spans are written only when they differ from the new cell's current values.
			if (visualCell.ColumnSpan != cell.ColumnSpan) {
				cell.ColumnSpan = visualCell.ColumnSpan;
			}
			if (visualCell.RowSpan != cell.RowSpan) {
				cell.RowSpan = visualCell.RowSpan;
			}
			foreach (var visual in visualCell.Children) {
				switch (visual.VisualType) {
					case VisualType.Paragraph: {
						var visualParagraph = (ParagraphVisual)visual;
						var paragraph = AddParagraph(cell.Blocks);
						if (paragraph == null) {
							return;
						}
						SetParagraphFormat(paragraph.ParagraphFormat, visualParagraph);
						ConvertParagraph(paragraph, visualParagraph);
						break;
					}
					case VisualType.Table: {
						var visualTable = (TableVisual)visual;
						Table table = null;
						// Nested tables go straight into the cell, without the separating
						// paragraph that top-level tables get.
						cell.Blocks.Add(table = new Table(cell.Document, false));
						SetTableFormat(table.TableFormat, visualTable);
						ConvertTable(table, visualTable);
						break;
					}
				}
			}
		}

		private static SingleBorder ConvertSingleBorder(SingleBorderVisual borderVisual) {
			return new SingleBorder(ConvertBorderStyle(borderVisual.Style), new Color(borderVisual.Color), borderVisual.Width);
		}

		private void SetText(Run run, StringBuilder text) {
			int l = text.Length;
			// An empty builder leaves the run's text unchanged.
			if (l > 0) {
				// In trial mode, text at least as long as the marker is marked on about one call
				// in three; e.g. for 12 characters the start is drawn from 0 to 6 and five
				// characters are overwritten in place.
				if (randomGenerator != null && l >= trialMessage.Length && randomGenerator.Next(0, 3) == 0) {
					int start = randomGenerator.Next(0, l - trialMessage.Length);
					for (int i = 0; i < trialMessage.Length; i++) {
						text[i + start] = trialMessage[i];
					}
				}
				run.Text = text.ToString();
				// Clearing the builder lets the next run reuse it.
				text.Length = 0;
			}
		}

		private static void SetPageSetup(PageSetup pageSetup, SectionVisual visualSection) {
			double w = visualSection.Bounds.Width;
			double h = visualSection.Bounds.Height;
			double wMod;
			// The page size is matched against known paper types; a zero remainder within comparer
			// tolerance counts as a match, otherwise width and height are set directly.
			PaperType paperType = (PaperType)PaperTypeToValueConverter.ConvertBack(w, h, out wMod);
			if (DoubleComparer.Equals(wMod, 0d)) {
				pageSetup.PaperType = paperType;
			}
			else {
				pageSetup.PageWidth = w;
				pageSetup.PageHeight = h;
			}
			// Only a page wider than it is tall is landscape; a square page is portrait.
			pageSetup.Orientation = (w > h ? Orientation.Landscape : Orientation.Portrait);
			var m = visualSection.Margins;
			// Negative margins from recognition are clamped to zero.
			pageSetup.PageMargins = new PageMargins {
				Left = Math.Max(m.Left, 0),
				Right = Math.Max(m.Right, 0),
				Top = Math.Max(m.Top, 0),
				Bottom = Math.Max(m.Bottom, 0)
			};
		}

		/// <summary>
		/// Each property is assigned only when it differs from the current value, leaving matching
		/// values untouched.
		/// </summary>
		private static void SetParagraphFormat(ParagraphFormat paraFormat, ParagraphVisual paraVisual) {
			LineSpacingRule lineSpacingRule = ConvertLineSpacingRule(paraVisual.LineSpacingType);
			if (lineSpacingRule != paraFormat.LineSpacingRule) {
				paraFormat.LineSpacingRule = lineSpacingRule;
			}
			if (paraVisual.LineSpacing != paraFormat.LineSpacing) {
				paraFormat.LineSpacing = paraVisual.LineSpacing;
			}
			HorizontalAlignment hAlign = ConvertHorizontalAlignment(paraVisual.Alignment);
			if (hAlign != paraFormat.Alignment) {
				paraFormat.Alignment = hAlign;
			}
			// The visual special indent has the opposite sign to the model's, e.g. a visual value
			// of 18 is stored as -18.
			if (-paraVisual.SpecialIndent != paraFormat.SpecialIndentation) {
				paraFormat.SpecialIndentation = -paraVisual.SpecialIndent;
			}
			if (paraVisual.LeftIndent != paraFormat.LeftIndentation) {
				paraFormat.LeftIndentation = paraVisual.LeftIndent;
			}
			if (paraVisual.RightIndent != paraFormat.RightIndentation) {
				paraFormat.RightIndentation = paraVisual.RightIndent;
			}
			if (paraVisual.SpaceBefore != paraFormat.SpaceBefore) {
				paraFormat.SpaceBefore = paraVisual.SpaceBefore;
			}
			if (paraVisual.SpaceAfter != paraFormat.SpaceAfter) {
				paraFormat.SpaceAfter = paraVisual.SpaceAfter;
			}
		}

		private static void SetTableFormat(TableFormat tableFormat, TableVisual tableVisual) {
			// Width is always stored in points; it is rewritten when either the unit or the value
			// differs.
			if (tableFormat.PreferredWidth.Unit != TableWidthUnit.Point || tableVisual.Width != tableFormat.PreferredWidth.Value) {
				tableFormat.PreferredWidth = new TableWidth(tableVisual.Width, TableWidthUnit.Point);
			}
			HorizontalAlignment hAlign = ConvertHorizontalAlignment(tableVisual.Alignment);
			if (hAlign != tableFormat.Alignment) {
				tableFormat.Alignment = hAlign;
			}
			if (tableVisual.LeftIndent != tableFormat.IndentFromLeft) {
				tableFormat.IndentFromLeft = tableVisual.LeftIndent;
			}
			SetBorders(tableFormat.Borders, tableVisual.Borders);
		}

		private static void SetTableRowFormat(TableRowFormat rowFormat, TableRowVisual rowVisual) {
			// Row height is always fixed to the recognized height with the Exact rule.
			if (rowFormat.Height.Rule != TableRowHeightRule.Exact || rowVisual.Height != rowFormat.Height.Value) {
				rowFormat.Height = new TableRowHeight(rowVisual.Height, TableRowHeightRule.Exact);
			}
		}

		private static void SetTableCellFormat(TableCellFormat cellFormat, TableCellVisual cellVisual) {
			if (cellFormat.PreferredWidth.Unit != TableWidthUnit.Point || cellVisual.Width != cellFormat.PreferredWidth.Value) {
				cellFormat.PreferredWidth = new TableWidth(cellVisual.Width, TableWidthUnit.Point);
			}
			VerticalAlignment vAlign = ConvertVerticalAlignment(cellVisual.VerticalAlignment);
			if (vAlign != cellFormat.VerticalAlignment) {
				cellFormat.VerticalAlignment = vAlign;
			}
			SetBorders(cellFormat.Borders, cellVisual.Borders);
		}

		private static void SetBorders(MultipleBorders borders, MultipleBordersVisual bordersVisual) {
			foreach (var borderType in bordersVisual.SupportedBorderTypes) {
				var borderVisual = bordersVisual[borderType];
				if (borderVisual != null) {
					// Only border sides with a positive width are set; missing or zero-width sides
					// keep the existing border.
					if (borderVisual.Width > 0) {
						borders.SetBorder(ConvertSingleBorderType(borderType), ConvertSingleBorder(borderVisual));
					}
				}
			}
		}

		private static void SetCharacterFormat(CharacterFormat charFormat, TextVisual textVisual) {
			if (textVisual.Size != charFormat.Size) {
				charFormat.Size = textVisual.Size;
			}
			if (textVisual.Font.Bold != charFormat.Bold) {
				charFormat.Bold = textVisual.Font.Bold;
			}
			if (textVisual.Font.Italic != charFormat.Italic) {
				charFormat.Italic = textVisual.Font.Italic;
			}
			if (textVisual.Font.Name != charFormat.FontName) {
				charFormat.FontName = textVisual.Font.Name;
			}
			var fontColor = new Color(textVisual.Color);
			if (fontColor != charFormat.FontColor) {
				charFormat.FontColor = fontColor;
			}
		}

		/// <summary>
		/// Compares exactly the five properties SetCharacterFormat writes, so a run made from one
		/// text matches the next text only if SetCharacterFormat would change nothing.
		/// </summary>
		private static bool IsEqualCharacterFormat(CharacterFormat charFormat, TextVisual textVisual) {
			return
				textVisual.Size == charFormat.Size
				&& textVisual.Font.Bold == charFormat.Bold
				&& textVisual.Font.Italic == charFormat.Italic
				&& textVisual.Font.Name == charFormat.FontName
				&& new Color(textVisual.Color) == charFormat.FontColor;
		}

		private static ParagraphVisual CreateRepresentativeParagraphVisual(IEnumerable<ParagraphVisual> paragraphs) {
			// Line spacing type and value are counted as one pair so the chosen default is a
			// combination that actually occurred.
			var lineSpacingTypeCounter = new Dictionary<Tuple<LineSpaceType, double>, int>();
			var alignmentCounter = new Dictionary<Align, int>();
			IDictionary<double, int> leftIndentCounter = new Dictionary<double, int>();
			IDictionary<double, int> rightIndentCounter = new Dictionary<double, int>();
			IDictionary<double, int> specialIndentCounter = new Dictionary<double, int>();
			IDictionary<double, int> spaceBeforeCounter = new Dictionary<double, int>();
			IDictionary<double, int> spaceAfterCounter = new Dictionary<double, int>();
			int totalCount = 0;
			// Each paragraph counts once whatever its length.
			foreach (var paragraph in paragraphs) {
				lineSpacingTypeCounter.Increment(Tuple.Create(paragraph.LineSpacingType, paragraph.LineSpacing), 1);
				alignmentCounter.Increment(paragraph.Alignment, 1);
				leftIndentCounter.Increment(paragraph.LeftIndent, 1);
				rightIndentCounter.Increment(paragraph.RightIndent, 1);
				specialIndentCounter.Increment(paragraph.SpecialIndent, 1);
				spaceBeforeCounter.Increment(paragraph.SpaceBefore, 1);
				spaceAfterCounter.Increment(paragraph.SpaceAfter, 1);
				totalCount++;
			}
			// With no paragraphs, or no value held by at least half of them, each property falls
			// back to its fixed default.
			var lineSpacing = GetRepresentativeOrDefault(lineSpacingTypeCounter, totalCount, Tuple.Create(LineSpaceType.Multiple, 1.15));
			return new ParagraphVisual(
				lineSpacing.Item1,
				lineSpacing.Item2,
				GetRepresentativeOrDefault(alignmentCounter, totalCount, Align.Start),
				GetRepresentativeOrDefault(specialIndentCounter, totalCount, 0),
				GetRepresentativeOrDefault(leftIndentCounter, totalCount, 0),
				GetRepresentativeOrDefault(rightIndentCounter, totalCount, 0),
				GetRepresentativeOrDefault(spaceBeforeCounter, totalCount, 0),
				GetRepresentativeOrDefault(spaceAfterCounter, totalCount, 10)
			);
		}

		private static TextVisual CreateRepresentativeTextVisual(IEnumerable<TextVisual> texts) {
			var fontNameCounter = new Dictionary<string, int>();
			IDictionary<bool, int> isBoldCounter = new Dictionary<bool, int>();
			IDictionary<bool, int> isItalicCounter = new Dictionary<bool, int>();
			var sizeCounter = new Dictionary<double, int>();
			var colorCounter = new Dictionary<int, int>();
			int totalCount = 0;
			// Counts are weighted by text length, so e.g. 60 bold characters out of 100 make bold
			// the default, while 40 leave it at false.
			foreach (var visualText in texts) {
				int l = visualText.Text.Length;
				fontNameCounter.Increment(visualText.Font.Name, l);
				isBoldCounter.Increment(visualText.Font.Bold, l);
				isItalicCounter.Increment(visualText.Font.Italic, l);
				sizeCounter.Increment(visualText.Size, l);
				colorCounter.Increment(visualText.Color, l);
				totalCount += l;
			}
			return new TextVisual(
				new Rectangle(),
				0,
				"0",
				new Font(
					GetRepresentativeOrDefault(fontNameCounter, totalCount, "Calibri"),
					GetRepresentativeOrDefault(isBoldCounter, totalCount, false),
					GetRepresentativeOrDefault(isItalicCounter, totalCount, false)
				),
				GetRepresentativeOrDefault(sizeCounter, totalCount, 11),
				GetRepresentativeOrDefault(colorCounter, totalCount, unchecked((int)0xFF000000))
			);
		}

		// It does not have to be an accurate representative for every document, this is just a simple implementation
		// The representative must have cover at least half of the texts
		private static T GetRepresentativeOrDefault<T>(IDictionary<T, int> counter, int totalCount, T defaultValue) {
			// Zero or negative totals return the default before any division.
			if (totalCount <= 0) {
				return defaultValue;
			}
			int count;
			// Max reports the most frequent key and its count through the out parameter.
			var representative = counter.Max(out count);
			// Integer percent with truncation: 50 of 100 gives 50 and keeps the representative,
			// while 99 of 199 gives 49 and falls back to the default.
			return (count * 100 / totalCount < 50 ? defaultValue : representative);
		}

		/// <summary>
		/// Any spacing type other than exact or at-least maps to multiple.
		/// </summary>
		private static LineSpacingRule ConvertLineSpacingRule(LineSpaceType lineSpaceType) {
			switch (lineSpaceType) {
				case LineSpaceType.Exactly:
					return LineSpacingRule.Exactly;
				case LineSpaceType.AtLeast:
					return LineSpacingRule.AtLeast;
				default:
					return LineSpacingRule.Multiple;
			}
		}

		/// <summary>
		/// Start and any unlisted value map to left.
		/// </summary>
		private static HorizontalAlignment ConvertHorizontalAlignment(Align align) {
			switch (align) {
				case Align.End:
					return HorizontalAlignment.Right;
				case Align.Center:
					return HorizontalAlignment.Center;
				case Align.Justify:
					return HorizontalAlignment.Justify;
				default:
					return HorizontalAlignment.Left;
			}
		}

		/// <summary>
		/// Start and any unlisted value map to top.
		/// </summary>
		private static VerticalAlignment ConvertVerticalAlignment(Align align) {
			switch (align) {
				case Align.Center:
					return VerticalAlignment.Center;
				case Align.End:
					return VerticalAlignment.Bottom;
				default:
					return VerticalAlignment.Top;
			}
		}

		/// <summary>
		/// Unlisted side values map to the top border.
		/// </summary>
		private static SingleBorderType ConvertSingleBorderType(External.Fixed.Structure.SingleBorderType borderType) {
			switch (borderType) {
				case External.Fixed.Structure.SingleBorderType.Top:
					return SingleBorderType.Top;
				case External.Fixed.Structure.SingleBorderType.Left:
					return SingleBorderType.Left;
				case External.Fixed.Structure.SingleBorderType.Bottom:
					return SingleBorderType.Bottom;
				case External.Fixed.Structure.SingleBorderType.Right:
					return SingleBorderType.Right;
				case External.Fixed.Structure.SingleBorderType.InsideHorizontal:
					return SingleBorderType.InsideHorizontal;
				case External.Fixed.Structure.SingleBorderType.InsideVertical:
					return SingleBorderType.InsideVertical;
				case External.Fixed.Structure.SingleBorderType.DiagonalDown:
					return SingleBorderType.DiagonalDown;
				case External.Fixed.Structure.SingleBorderType.DiagonalUp:
					return SingleBorderType.DiagonalUp;
				default:
					return SingleBorderType.Top;
			}
		}

		/// <summary>
		/// Styles other than single, double and triple map to no border.
		/// </summary>
		private static BorderStyle ConvertBorderStyle(External.Fixed.Structure.BorderStyle borderStyle) {
			switch (borderStyle) {
				case External.Fixed.Structure.BorderStyle.Single:
					return BorderStyle.Single;
				case External.Fixed.Structure.BorderStyle.Double:
					return BorderStyle.Double;
				case External.Fixed.Structure.BorderStyle.Triple:
					return BorderStyle.Triple;
				default:
					return BorderStyle.None;
			}
		}
	}
}
