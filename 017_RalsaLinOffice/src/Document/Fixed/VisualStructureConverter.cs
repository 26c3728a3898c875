/*
 * Builds a Word document model from a recognized visual layout of sections, pages, paragraphs,
 * lines, text pieces and tables. Convert first normalizes every section and derives document-wide
 * default paragraph and character formats from the most common values. It then walks each
 * section's pages, turning paragraph visuals into paragraphs, merging a paragraph that continues
 * across a page, turning table visuals into tables, and inserting page breaks where a page ended
 * early. Every paragraph made through AddParagraph counts against paragraphCounter; reaching the
 * limit can stop conversion, throw, or set randomGenerator, after which SetText may overwrite part
 * of each run's text with trialMessage. Tables are converted by recursing through rows, cells and
 * nested tables with the same paragraph helpers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.Office.Collections;

namespace RalsaLin.Office.Document.Fixed
{
	/// <summary>
	/// Visual Document Structure -> Word Document Model
	/// </summary>
	internal sealed class VisualStructureConverter
	{
		/// <summary>
		/// Text written over part of a run by SetText once randomGenerator is set; runs shorter
		/// than this are never altered.
		/// </summary>
		private const string trialMessage = "TRIAL";
		/// <summary>
		/// Share, in whole percent, that the most frequent value must reach in
		/// GetRepresentativeOrDefault to become a document default.
		/// </summary>
		private const int minRepresentativePercentage = 50;
		/// <summary>
		/// Paragraphs still allowed before the limit handling in AddParagraph runs; set at the
		/// start of every Convert call and decremented on each AddParagraph call.
		/// </summary>
		private int paragraphCounter;
		/// <summary>
		/// Null until the limit handler chooses ContinueAsTrial; once set it stays set for the life
		/// of this converter, including later Convert calls.
		/// </summary>
		private Random randomGenerator;
		
		public DocumentModel Convert(
			External.Fixed.StructureRecognition.VisualCollection<External.Fixed.StructureRecognition.SectionVisual> visualSections)
		{
			// A negative result below falls back to Int32.MaxValue, so the post-decrement check in
			// AddParagraph would need that many paragraphs before it fires.
			DocumentModel document = new DocumentModel();
			// Initialize the free version paragraph limit
			if ((paragraphCounter = document.HashFactorA - document.HashFactorB - 130) < 0)
				paragraphCounter = Int32.MaxValue;

			// Normalization happens before any values are read, so the defaults and the conversion
			// below both see the normalized visuals.
			visualSections.ForEach(
				s => s.Normalize(true));

			// Defaults come from the whole document, not from each section, so every section
			// shares one default paragraph and character format.
			SetParagraphFormat(document.DefaultParagraphFormat, 
				CreateRepresentativeParagraphVisual(
				visualSections.GetDescendants<External.Fixed.StructureRecognition.ParagraphVisual>()));
			SetCharacterFormat(document.DefaultCharacterFormat, 
				CreateRepresentativeTextVisual(
				visualSections.GetDescendants<External.Fixed.StructureRecognition.TextVisual>()));
			
			// Each visual section becomes exactly one Section, and page setup is taken from the
			// visual section's bounds and margins.
			foreach (var visualSection in visualSections)
			{
				Section section = new Section(document);
				document.Sections.Add(section);
				SetPageSetup(section.PageSetup, visualSection);
				// Because it is cleared after every visual and set only from the last visual of a
				// page, previousVisual is non-null just for the first visual on the second and
				// later pages of a section.
				External.Fixed.StructureRecognition.Visual previousVisual = null;
				foreach (var visualPage in visualSection.Children)
				{
					foreach (var visual in visualPage.Children)
					{
						// Insert a page break if the previous page ended while there was still enough space left
						if (previousVisual != null && (visualSection.Bounds.Bottom - visualSection.Margins.Bottom - 
							previousVisual.Bounds.Bottom) > visual.MinimumHeight)
						{
							// A false result means the paragraph limit chose Stop, so the partly
							// built document is returned as is.
							if (!AddPageBreak(section))
								return document;
							else
								previousVisual = null;
						}
						switch (visual.VisualType)
						{
							case External.Fixed.StructureRecognition.VisualType.Paragraph :
								External.Fixed.StructureRecognition.ParagraphVisual visualPara = (External.Fixed.StructureRecognition.ParagraphVisual)visual;
								Paragraph para = null;
								// IsWithPrevious tells whether this paragraph continues the one
								// that ended the previous page; if so, its lines are appended to
								// the last block instead of starting a new paragraph.
								if (previousVisual != null &&
									previousVisual.VisualType == External.Fixed.StructureRecognition.VisualType.Paragraph &&
									visualPara.IsWithPrevious((External.Fixed.StructureRecognition.ParagraphVisual)previousVisual))
								{
									// The previous visual was a paragraph and nothing was added
									// after it, so the last block is the paragraph built for it.
									para = (Paragraph)section.Blocks[section.Blocks.Count - 1];
									// The merged paragraph now ends where the continuation ends,
									// so its spacing after comes from the continuation.
									if (para.ParagraphFormat.SpaceAfter != visualPara.SpaceAfter)
										para.ParagraphFormat.SpaceAfter = visualPara.SpaceAfter;
								}
								else
								{
									if ((para = AddParagraph(section.Blocks)) == null)
										return document;
									SetParagraphFormat(para.ParagraphFormat, visualPara);
								}
								ConvertParagraph(para, visualPara);
								break;
							case External.Fixed.StructureRecognition.VisualType.Table :
								External.Fixed.StructureRecognition.TableVisual visualTable = (External.Fixed.StructureRecognition.TableVisual)visual;
								Tables.Table table = null;
								// A plain Paragraph is placed between two consecutive tables so
								// they stay separate blocks; it is built directly and does not
								// count against paragraphCounter.
								if (section.Blocks.Count > 0 && section.Blocks[section.Blocks.Count - 1] is Tables.Table)
									section.Blocks.Add(new Paragraph(document));
								section.Blocks.Add(table = new Tables.Table(document, false));
								SetTableFormat(table.TableFormat, visualTable);
								ConvertTable(table, visualTable);
								break;
						}
						previousVisual = null;
					}
					// Remembering the page's last visual is what lets the first visual of the next
					// page test for a page break or a paragraph continuation.
					previousVisual = visualPage.Children.Last;
				}
			}
			
			return document;
		}

		/// <summary>
		/// Returns a new paragraph appended to blocks, or null when the limit handler chose Stop.
		/// The post-decrement means the handler runs only when the counter is exactly zero:
		/// starting at 2, the first two calls pass (2 to 1, 1 to 0) and the third triggers it.
		/// After that the counter is negative, so later calls never reach the handler again.
		/// </summary>
		private Paragraph AddParagraph(BlockCollection blocks)
		{
			if (paragraphCounter-- == 0)
			{
				switch (ComponentInfo.OnLimitReached(blocks.Parent.Document))
				{
					case FreeLimitReachedAction.Stop:
						return null;
					case FreeLimitReachedAction.ContinueAsTrial:
						// Setting the generator is what turns on the text overwriting in SetText
						// for every run flushed from now on.
						randomGenerator = new Random();
						break;
					default:
						throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
				}
			}
			Paragraph paragraph = new Paragraph(blocks.Parent.Document);
			blocks.Add(paragraph);
			return paragraph;
		}

		private bool AddPageBreak(Section section)
		{
			// A page break is appended to the section's last paragraph when there is one;
			// otherwise a new, counted paragraph is created to hold it.
			Paragraph para = section.Blocks.Count > 0 ? section.Blocks[section.Blocks.Count - 1] as Paragraph : null;
			if (para == null && (para = AddParagraph(section.Blocks)) == null)
				return false;
			// Spacing after is cleared so the break paragraph adds no extra gap at the foot of the
			// page.
			if (para.ParagraphFormat.SpaceAfter != 0)
				para.ParagraphFormat.SpaceAfter = 0;
			para.Inlines.Add(new SpecialCharacter(para.Document, SpecialCharacterType.PageBreak));						
			return true;
		}

		/// <summary>
		/// Turns the lines of a paragraph visual into runs and line breaks on para. One
		/// StringBuilder gathers the text of the current run, and SetText writes it to the run and
		/// empties the builder, so each run must be flushed before another run takes over the
		/// builder. Consecutive text pieces with identical character format share one run.
		/// </summary>
		private void ConvertParagraph(
			Paragraph para,
			External.Fixed.StructureRecognition.ParagraphVisual visualPara)
		{
			Run run = null;
			CharacterFormat charFormat = null;
			StringBuilder text = new StringBuilder();
			
			// Append to the existing run if the paragraph already ends with one
			if (para.Inlines.Count > 0 &&
					para.Inlines[para.Inlines.Count - 1].ElementType == ElementType.Run)
			{
				// The run's existing text is copied into the builder so the following text extends
				// it; the final SetText then replaces run.Text with the combined text.
				run = (Run)para.Inlines[para.Inlines.Count - 1];
				// Ensure at least one space
				run.Text += " ";
				charFormat = run.CharacterFormat;
				text.Append(run.Text);
			}
			
			foreach (External.Fixed.StructureRecognition.LineVisual visualLine in visualPara.Children)
			{
				// Add line break
				if (para.Inlines.Count > 0 && visualPara.IsManualLineBreak)
				{
					// When IsManualLineBreak is set, a break goes before every line once the
					// paragraph has any inline, including before the first line of a continuation
					// merged into an existing paragraph.
					para.Inlines.Add(new SpecialCharacter(para.Document, SpecialCharacterType.LineBreak));
					if (run != null)
					{
						// The open run is flushed here because the break now follows it, and text
						// after the break must go into a new run.
						SetText(run, text);
						run = null;
					}
				}
				foreach (External.Fixed.StructureRecognition.ContentVisual visualCont in visualLine.Children)
				{
					// Any non-text content closes the open run, so text after it starts a new run
					// even if its format is unchanged.
					if (visualCont.VisualType != External.Fixed.StructureRecognition.VisualType.Text &&
						run != null)
					{
						SetText(run, text);
						run = null;
					}
					switch (visualCont.VisualType)
					{
						case External.Fixed.StructureRecognition.VisualType.Text :
							External.Fixed.StructureRecognition.TextVisual visualText = (External.Fixed.StructureRecognition.TextVisual)visualCont;
							// charFormat still refers to the open run's format, so matching text
							// is only added to the builder and not yet written to the run.
							if (run != null && IsEqualCharacterFormat(charFormat, visualText))
								text.Append(visualText.Text);
							else
							{
								if (run != null)
									SetText(run, text);
								// The previous run was flushed above, so the builder is empty and
								// starts collecting this run's text.
								run = new Run(para.Document);
								charFormat = run.CharacterFormat;
								para.Inlines.Add(run);
								SetCharacterFormat(charFormat, visualText);
								text.Append(visualText.Text);
							}
							break;
						case External.Fixed.StructureRecognition.VisualType.Image :
							break;
					}
				}
			}

			// Flush the remaining text
			if (run != null)
				SetText(run, text);
		}

		/// <summary>
		/// Columns are created from the visual widths before any row, then each row gets its format
		/// before its cells are added.
		/// </summary>
		private void ConvertTable(
			Tables.Table table,
			External.Fixed.StructureRecognition.TableVisual visualTable)
		{
			foreach (var visualColumn in visualTable.Columns)
				table.Columns.Add(new Tables.TableColumn(visualColumn.Width));

			Tables.TableRow row = null;
			foreach (var visualRow in visualTable.Children)
			{
				table.Rows.Add(row = new Tables.TableRow(table.Document));
				SetTableRowFormat(row.RowFormat, visualRow);
				ConvertTableRow(row, visualRow);
			}
		}

		private void ConvertTableRow(
			Tables.TableRow row,
			External.Fixed.StructureRecognition.TableRowVisual visualRow)
		{
			Tables.TableCell cell = null;
			foreach (var visualCell in visualRow.Children)
			{
				// Each cell is added to the row before it is formatted and filled, so paragraphs
				// inside it are created through the cell's own block collection.
				row.Cells.Add(cell = new Tables.TableCell(row.Document));
				SetTableCellFormat(cell.CellFormat, visualCell);
				ConvertTableCell(cell, visualCell);
			}
		}

		private void ConvertTableCell(
			Tables.TableCell cell,
			External.Fixed.StructureRecognition.TableCellVisual visualCell)
		{
			// Spans are copied only when they differ from the new cell's current values.
			if (visualCell.ColumnSpan != cell.ColumnSpan)
				cell.ColumnSpan = visualCell.ColumnSpan;
			if (visualCell.RowSpan != cell.RowSpan)
				cell.RowSpan = visualCell.RowSpan;

			foreach (External.Fixed.StructureRecognition.Visual visual in visualCell.Children)
			{
				switch (visual.VisualType)
				{
					case External.Fixed.StructureRecognition.VisualType.Paragraph :
						External.Fixed.StructureRecognition.ParagraphVisual visualPara = (External.Fixed.StructureRecognition.ParagraphVisual)visual;
						// Cell paragraphs are counted like section paragraphs; a null result ends
						// filling of this cell only.
						Paragraph para = AddParagraph(cell.Blocks);
						if (para == null)
							return;
						SetParagraphFormat(para.ParagraphFormat, visualPara);
						ConvertParagraph(para, visualPara);
						break;
					case External.Fixed.StructureRecognition.VisualType.Table :
						External.Fixed.StructureRecognition.TableVisual visualTable = (External.Fixed.StructureRecognition.TableVisual)visual;
						Tables.Table table = null;
						// Unlike the section level, no separator paragraph is placed between
						// consecutive tables inside a cell.
						cell.Blocks.Add(table = new Tables.Table(cell.Document, false));
						SetTableFormat(table.TableFormat, visualTable);
						ConvertTable(table, visualTable);
						break;
				}
			}
		}

		private static SingleBorder ConvertSingleBorder(
			External.Fixed.StructureRecognition.SingleBorderVisual borderVisual)
		{
			// The visual color is cast to Int32 for the Color constructor, the same conversion
			// used for text colors.
			return new SingleBorder(
				ConvertBorderStyle(borderVisual.Style),
				new Color((Int32)borderVisual.Color),
				borderVisual.Width);
		}

		/// <summary>
		/// Writes the builder's text to run and empties the builder for the next run; an empty
		/// builder leaves run.Text untouched. When randomGenerator is set, roughly one call in
		/// three overwrites trialMessage.Length characters at a random position. Example: a
		/// 12-character text gives Next(0, 7), a start from 0 to 6, and characters start to start+4
		/// are replaced.
		/// </summary>
		private void SetText(Run run, StringBuilder text)
		{
			Int32 rawLength = text.Length;
			if (rawLength > 0)
			{
				if (randomGenerator != null)
				{
					// Act random (it is just trial)
					if (rawLength >= trialMessage.Length && randomGenerator.Next(0, 3) == 0)
					{
						// The upper bound of Next is exclusive; when the text is exactly as long
						// as trialMessage, Next(0, 0) returns 0 and the whole text is replaced.
						Int32 start = randomGenerator.Next(0, rawLength - trialMessage.Length);
						for (Int32 i = 0; i < trialMessage.Length; i++)
							text[i + start] = trialMessage[i];
					}
				}
				run.Text = text.ToString();
				// Clearing the length keeps the same builder for reuse by ConvertParagraph.
				text.Length = 0;
			}
		}

		// Set page setup
		private static void SetPageSetup(
			PageSetup pageSetup,
			External.Fixed.StructureRecognition.SectionVisual visualSection)
		{
			// Set Paper Type if it is of standard size (best match) or set height and width explicitly
			Double awidth = visualSection.Bounds.Width;
			// Paper type is used only when ConvertToPaperType reports a zero difference; any other
			// size is written as explicit page width and height.
			Double aheight = visualSection.Bounds.Height;
			Double difference;
			PaperType paperType = (PaperType)PaperTypeToValueConverter.ConvertToPaperType(awidth, aheight, out difference);
			if (External.Fixed.DoubleComparer.Equals(difference, 0))
				pageSetup.PaperType = paperType;
			else
			{
				pageSetup.PageWidth = visualSection.Bounds.Width;
				pageSetup.PageHeight = visualSection.Bounds.Height;
			}

			// Set Orientation
			pageSetup.Orientation = visualSection.Bounds.Width > visualSection.Bounds.Height ? Orientation.Landscape : Orientation.Portrait;

			// Set Page Margin
			External.Fixed.Rectangle pr = visualSection.Margins;
			// Negative recognized margins are raised to zero; a square page is treated as
			// portrait, since only a width greater than height gives landscape.
			pageSetup.PageMargins = new PageMargins()
			{
				Left = Math.Max(pr.Left, 0),
				Right = Math.Max(pr.Right, 0),
				Top = Math.Max(pr.Top, 0),
				Bottom = Math.Max(pr.Bottom, 0)
			};
		}
		
		/// <summary>
		/// Copies spacing, alignment, indents and spacing before and after from the visual onto
		/// paraFormat, writing each property only when its value differs. It serves both the
		/// document default format and each new paragraph.
		/// </summary>
		private static void SetParagraphFormat(ParagraphFormat paraFormat, 
			External.Fixed.StructureRecognition.ParagraphVisual paraVisual)
		{
			LineSpacingRule rule = ConvertLineSpacingRule(paraVisual.LineSpacingType);
			if (rule != paraFormat.LineSpacingRule)
				paraFormat.LineSpacingRule = rule;
			if (paraVisual.LineSpacing != paraFormat.LineSpacing)
				paraFormat.LineSpacing = paraVisual.LineSpacing;
			HorizontalAlignment halign = ConvertHorizontalAlignment(paraVisual.Alignment);
			if (halign != paraFormat.Alignment)
				paraFormat.Alignment = halign;
			// Mind the sign, since is is different in paragraph and visual paragraph
			if (-paraVisual.SpecialIndent != paraFormat.SpecialIndentation)
				paraFormat.SpecialIndentation = -paraVisual.SpecialIndent;
			if (paraVisual.LeftIndent != paraFormat.LeftIndentation)
				paraFormat.LeftIndentation = paraVisual.LeftIndent;
			if (paraVisual.RightIndent != paraFormat.RightIndentation)
				paraFormat.RightIndentation = paraVisual.RightIndent;
			if (paraVisual.SpaceBefore != paraFormat.SpaceBefore)
				paraFormat.SpaceBefore = paraVisual.SpaceBefore;
			if (paraVisual.SpaceAfter != paraFormat.SpaceAfter)
				paraFormat.SpaceAfter = paraVisual.SpaceAfter;
		}
		
		private static void SetTableFormat(
			Tables.TableFormat tableFormat,
			External.Fixed.StructureRecognition.TableVisual tableVisual)
		{
			// The preferred width is replaced whenever its unit is not points, even if the number
			// already matches.
			if (tableFormat.PreferredWidth.Unit != Tables.TableWidthUnit.Point ||
				tableVisual.Width != tableFormat.PreferredWidth.Value)
				tableFormat.PreferredWidth = new Tables.TableWidth(tableVisual.Width,
					Tables.TableWidthUnit.Point);
			HorizontalAlignment halign = ConvertHorizontalAlignment(tableVisual.Alignment);
			if (halign != tableFormat.Alignment)
				tableFormat.Alignment = halign;
			if (tableVisual.LeftIndent != tableFormat.IndentFromLeft)
				tableFormat.IndentFromLeft = tableVisual.LeftIndent;

			SetBorders(tableFormat.Borders, tableVisual.Borders);
		}

		private static void SetTableRowFormat(Tables.TableRowFormat rowFormat,
			External.Fixed.StructureRecognition.TableRowVisual rowVisual)
		{
			// Rows always get an exact height in points from the visual, so row height does not
			// grow to fit content.
			if (rowFormat.Height.Rule != Tables.TableRowHeightRule.Exact ||
				rowVisual.Height != rowFormat.Height.Value)
				rowFormat.Height = new Tables.TableRowHeight(rowVisual.Height,
					Tables.TableRowHeightRule.Exact);
		}

		private static void SetTableCellFormat(Tables.TableCellFormat cellFormat,
			External.Fixed.StructureRecognition.TableCellVisual cellVisual)
		{
			if (cellFormat.PreferredWidth.Unit != Tables.TableWidthUnit.Point ||
				cellVisual.Width != cellFormat.PreferredWidth.Value)
				cellFormat.PreferredWidth = new Tables.TableWidth(cellVisual.Width,
					Tables.TableWidthUnit.Point);
		
			VerticalAlignment valign = ConvertVerticalAlignment(cellVisual.VerticalAlignment);
			if (valign != cellFormat.VerticalAlignment)
				cellFormat.VerticalAlignment = valign;
			
			SetBorders(cellFormat.Borders, cellVisual.Borders);
		}

		/// <summary>
		/// Only borders the visual side reports as supported and present with a positive width are
		/// set; other borders of the target keep their current values.
		/// </summary>
		private static void SetBorders(MultipleBorders borders, 
			External.Fixed.StructureRecognition.MultipleBordersVisual bordersVisual)
		{
			External.Fixed.StructureRecognition.SingleBorderVisual borderVisual = null;
			foreach (var borderType in bordersVisual.SupportedBorderTypes)
			{
				if ((borderVisual = bordersVisual[borderType]) != null &&
						borderVisual.Width > 0)
					borders.SetBorder(ConvertSingleBorderType(borderType),
						ConvertSingleBorder(borderVisual));
			}
		}

		private static void SetCharacterFormat(CharacterFormat charFormat, 
			External.Fixed.StructureRecognition.TextVisual textVisual)
		{
			if (textVisual.Size != charFormat.Size)
				charFormat.Size = textVisual.Size;
			if (textVisual.Font.Bold != charFormat.Bold)
				charFormat.Bold = textVisual.Font.Bold;
			if (textVisual.Font.Italic != charFormat.Italic)
				charFormat.Italic = textVisual.Font.Italic;
			if (textVisual.Font.Name != charFormat.FontName)
				charFormat.FontName = textVisual.Font.Name;
			Color color =
				new Color((Int32)textVisual.Color);
			if (color != charFormat.FontColor)
				charFormat.FontColor = color;
		}

		// Check if the formatting of run is the same as the text visual formatting
		private static bool IsEqualCharacterFormat(CharacterFormat charFormat, 
			External.Fixed.StructureRecognition.TextVisual textVisual)
		{
			return textVisual.Size == charFormat.Size &&
				textVisual.Font.Bold == charFormat.Bold &&
				textVisual.Font.Italic == charFormat.Italic &&
				textVisual.Font.Name == charFormat.FontName &&
				new Color((Int32)textVisual.Color) == charFormat.FontColor;
		}

		/// <summary>
		/// Builds a synthetic paragraph visual whose every property is the value used by most
		/// paragraphs, or a fixed default when no value reaches minRepresentativePercentage. Line
		/// spacing type and amount are counted as one pair, so the chosen rule and amount come from
		/// the same paragraphs; each paragraph counts once.
		/// </summary>
		private static External.Fixed.StructureRecognition.ParagraphVisual CreateRepresentativeParagraphVisual(
			IEnumerable<External.Fixed.StructureRecognition.ParagraphVisual> paragraphs)
		{
			var lineSpacingCounter = new Dictionary<Tuple<External.Fixed.Structure.LineSpaceType,
				double>, Int32>();
			var alignCounter = new Dictionary<External.Fixed.Structure.Align, Int32>();
			IDictionary<double, Int32> leftIdentCounter = new Dictionary<double, Int32>();
			IDictionary<double, Int32> rightIdentCounter = new Dictionary<double, Int32>();
			IDictionary<double, Int32> specialIdentCounter = new Dictionary<double, Int32>();
			IDictionary<double, Int32> spaceBeforeCounter = new Dictionary<double, Int32>();
			IDictionary<double, Int32> spaceAfterCounter = new Dictionary<double, Int32>();

			Int32 totalCount = 0;
			foreach (External.Fixed.StructureRecognition.ParagraphVisual paragraph in paragraphs)
			{
				lineSpacingCounter.Increment(Tuple.Create(paragraph.LineSpacingType, paragraph.LineSpacing));
				alignCounter.Increment(paragraph.Alignment);
				leftIdentCounter.Increment(paragraph.LeftIndent);
				rightIdentCounter.Increment(paragraph.RightIndent);
				specialIdentCounter.Increment(paragraph.SpecialIndent);
				spaceBeforeCounter.Increment(paragraph.SpaceBefore);
				spaceAfterCounter.Increment(paragraph.SpaceAfter);

				totalCount += 1;
			}

			// With no dominant pair, line spacing defaults to Multiple 1.15; below, spacing after
			// defaults to 10 and the other indents and spacing to 0.
			var lineSpacing = GetRepresentativeOrDefault(lineSpacingCounter, totalCount, Tuple.Create(External.Fixed.Structure.LineSpaceType.Multiple, 1.15));
    		
			return new External.Fixed.StructureRecognition.ParagraphVisual(
				lineSpacing.Item1,
				lineSpacing.Item2,
				GetRepresentativeOrDefault(alignCounter, totalCount, External.Fixed.Structure.Align.Start),
				GetRepresentativeOrDefault(specialIdentCounter, totalCount, 0),
				GetRepresentativeOrDefault(leftIdentCounter, totalCount, 0),
				GetRepresentativeOrDefault(rightIdentCounter, totalCount, 0),
				GetRepresentativeOrDefault(spaceBeforeCounter, totalCount, 0),
				GetRepresentativeOrDefault(spaceAfterCounter, totalCount, 10));
		}

		/// <summary>
		/// Builds a synthetic text visual from the dominant font name, bold, italic, size and
		/// color, weighting each text piece by its character count, so a long piece outweighs many
		/// short ones. Pieces with empty text add nothing to any counter.
		/// </summary>
		private static External.Fixed.StructureRecognition.TextVisual CreateRepresentativeTextVisual(
			IEnumerable<External.Fixed.StructureRecognition.TextVisual> texts)
		{
			var fontNameCounter = new Dictionary<string, Int32>();
			IDictionary<bool, Int32> boldCounter = new Dictionary<bool, Int32>();
			IDictionary<bool, Int32> italicCounter = new Dictionary<bool, Int32>();
			var sizeCounter = new Dictionary<double, Int32>();
			var colorCounter = new Dictionary<Int32, Int32>();

			Int32 totalCount = 0;
			foreach (External.Fixed.StructureRecognition.TextVisual text in texts)
			{
				Int32 length = text.Text.Length;
				fontNameCounter.Increment(text.Font.Name, length);
				boldCounter.Increment(text.Font.Bold, length);
				italicCounter.Increment(text.Font.Italic, length);
				sizeCounter.Increment(text.Size, length);
				colorCounter.Increment(text.Color, length);

				totalCount += length;
			}

			// Only Font, Size and Color of this visual are read by SetCharacterFormat, which is
			// where it is used.
			return new External.Fixed.StructureRecognition.TextVisual(default(External.Fixed.Rectangle), 0, "0",
				new External.Fixed.Content.Font(
					GetRepresentativeOrDefault(fontNameCounter, totalCount, "Calibri"),
					GetRepresentativeOrDefault(boldCounter, totalCount, false),
					GetRepresentativeOrDefault(italicCounter, totalCount, false)),
				GetRepresentativeOrDefault(sizeCounter, totalCount, 11),
				GetRepresentativeOrDefault(colorCounter, totalCount, unchecked((int)0xFF000000)));
		}

		/// <summary>
		/// Returns the key with the largest count from Max when it covers at least
		/// minRepresentativePercentage of totalCount, else defaultValue. The percentage uses
		/// integer division: 5 of 10 gives 50 and is kept, while 99 of 200 gives 49 and falls back.
		/// </summary>
		private static T GetRepresentativeOrDefault<T>(IDictionary<T, Int32> counter, int totalCount, T defaultValue)
		{
			// An empty input leaves totalCount at zero; returning early here avoids dividing by
			// zero below.
			if (totalCount <= 0)
				return defaultValue;

			Int32 count;
			T value = counter.Max(out count);
			if (100 * count / totalCount < minRepresentativePercentage)
				value = defaultValue;

			return value;
		}
		
		/// <summary>
		/// Any line spacing type other than Exactly and AtLeast is treated as Multiple.
		/// </summary>
		private static LineSpacingRule ConvertLineSpacingRule(External.Fixed.Structure.LineSpaceType lineSpaceType)
		{
			switch (lineSpaceType)
			{
				case External.Fixed.Structure.LineSpaceType.Exactly:
					return LineSpacingRule.Exactly;
				case External.Fixed.Structure.LineSpaceType.AtLeast:
					return LineSpacingRule.AtLeast;
				default:
					return LineSpacingRule.Multiple;
			}
		}
		
		/// <summary>
		/// Start, and any value not listed, maps to Left.
		/// </summary>
		private static HorizontalAlignment ConvertHorizontalAlignment(External.Fixed.Structure.Align align)
		{
			switch (align)
			{
				case External.Fixed.Structure.Align.End:
					return HorizontalAlignment.Right;
				case External.Fixed.Structure.Align.Center:
					return HorizontalAlignment.Center;
				case External.Fixed.Structure.Align.Justify:
					return HorizontalAlignment.Justify;
				default:
					return HorizontalAlignment.Left;
			}
		}
		
		/// <summary>
		/// Anything other than Center and End maps to Top, so Start and Justify both become Top.
		/// </summary>
		private static VerticalAlignment ConvertVerticalAlignment(External.Fixed.Structure.Align align)
		{
			switch (align)
			{
				case External.Fixed.Structure.Align.Center:
					return VerticalAlignment.Center;
				case External.Fixed.Structure.Align.End:
					return VerticalAlignment.Bottom;
				default:
					return VerticalAlignment.Top;
			}
		}
		
		/// <summary>
		/// An unrecognized border type falls back to Top.
		/// </summary>
		private static SingleBorderType ConvertSingleBorderType(External.Fixed.Structure.SingleBorderType borderType)
		{
			switch (borderType)
			{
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
		/// Only Single, Double and Triple keep a visible style; every other visual style becomes
		/// None.
		/// </summary>
		private static BorderStyle ConvertBorderStyle(External.Fixed.Structure.BorderStyle borderStyle)
		{
			switch (borderStyle)
			{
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
