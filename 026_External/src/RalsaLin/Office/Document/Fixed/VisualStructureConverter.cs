/*
 * Turns recognized visual structure (sections holding paragraph and table visuals) into a new
 * DocumentModel. Convert walks the sections in order. Each section gets its page setup, then a
 * page break unless it is the first, then an optional floating anchor paragraph, then its
 * elements. Tables go down through rows and cells into the same ConvertParagraph used for
 * top-level paragraphs. The Set* helpers copy measured values onto document format objects, and
 * ConvertSingleBorder and the enum converters translate the external structure types.
 * CreateRepresentativeParagraphVisual and CreateRepresentativeTextVisual reduce a group of visuals
 * to one, keeping a property only where every member agrees.
 */
namespace RalsaLin.Office.Document.Fixed
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using System.Text;

	using RalsaLin.Office.Document.Drawing;
	using RalsaLin.Office.Document.Tables;
	using RalsaLin.Office.External.Fixed.StructureRecognition;

	using LineSpaceType = RalsaLin.Office.External.Fixed.Structure.LineSpaceType;

	/// <summary>
	/// Represents the converter of the visual structure collection.
	/// </summary>
	internal sealed class VisualStructureConverter
	{
		private int paragraphCounter;

		/// <summary>
		/// Supplies the numeric part of each id that AddParagraph assigns. There is one instance
		/// per converter, so the ids of all sections are drawn from a single random sequence, not a
		/// counter.
		/// </summary>
		private Random randomGenerator = new Random();

		/// <summary>
		/// Converts the specified visual structure sections.
		/// </summary>
		/// <param name="visualSections">The visual structure sections.</param>
		/// <returns>RalsaLin.Office.Document.DocumentModel.</returns>
		public DocumentModel Convert(VisualCollection<SectionVisual> visualSections)
		{
			// firstSection is true only during the first iteration, so the opening section gets no
			// page break and every later section gets one.
			bool firstSection = true;

			DocumentModel docModel = new DocumentModel();

			foreach (var visualSection in visualSections)
			{
				// Each visual section becomes exactly one new Section, appended in input order. An
				// empty visualSections gives a DocumentModel with no sections added here.
				Section section = docModel.Sections.Add();

				// Initializes the property of section format
				SetPageSetup(section.PageSetup, visualSection);

				// Forces the document to break if this section have to divide from the other section
				if (firstSection == false)
				{
					// The break is added after the page setup but before any content, so it is the
					// first block of the new section.
					this.AddPageBreak(section);
				}

				// Looks invisible values and forces the document to align with the sub-sequence structural positions
				if ((visualSection.AlignmentY <= 0.0F) && (visualSection.AlignmentYItem.Space >= 0.0F))
				{
					// Both conditions must hold: AlignmentY is zero or negative and the alignment
					// item's Space is non-negative. The anchor paragraph then floats at x 0 from
					// the page edge, Space points below the page top, and spans the full page
					// width. For example, Space 120 puts it 120 pt down the page.
					Layout transform = Layout.Floating(
						new HorizontalPosition(0.0F, LengthUnit.Point, RelativeHorizontalPosition.Page),
						new VerticalPosition(visualSection.AlignmentYItem.Space, LengthUnit.Point, RelativeVerticalPosition.Page),
						new Size(visualSection.PageSize.Width));

					// The anchor is built through AddParagraph, so it also carries the hidden
					// marker run and the locked flags. BreakAfter false and an empty Run keep it
					// free of visible text.
					Paragraph transformPara = this.AddParagraph(section.Blocks);
					transformPara.BreakAfter = false;
					transformPara.Layout = transform;
					transformPara.Items.Add(new Run());
				}

				// Converts paragraphs or tables
				foreach (var element in visualSection.Elements)
				{
					// Converts paragraph
					ParagraphVisual visualPara = element as ParagraphVisual;
					if (visualPara != null)
					{
						// Top-level paragraph visuals take the AddParagraph path, which gives them
						// the hidden marker run, the locks and a random id. Paragraphs inside
						// table cells are created directly in ConvertTableCell and get none of
						// these.
						this.ConvertParagraph(this.AddParagraph(section.Blocks), visualPara);
						continue;
					}

					// Converts table
					TableVisual visualTable = element as TableVisual;
					if (visualTable != null)
					{
						// The table format is filled before the Table is built from it and added.
						// Rows are then converted into the added instance. An element that is
						// neither a ParagraphVisual nor a TableVisual passes both checks and
						// produces no block.
						RalsaLin.Office.Document.Tables.TableFormat tableFormat = new Document.Tables.TableFormat();
						SetTableFormat(tableFormat, visualTable);
						// Blocks.Add returns the added block, which is cast back to Table so its
						// rows can be filled.
						Table table = section.Blocks.Add(new Table(tableFormat)) as Table;
						this.ConvertTable(table, visualTable);
						continue;
					}
				}

				firstSection = false;
			}

			return docModel;
		}

		/// <summary>
		/// Appends a new paragraph to blocks and returns it. The paragraph opens with one run
		/// holding a zero-width non-joiner formatted as Hidden, and is marked as not deletable,
		/// editable, mergeable or splittable.
		/// </summary>
		private Paragraph AddParagraph(BlockCollection blocks)
		{
			const string AutoParagraphIdPrefix = "osj_autoparaId_";

			Run run = Run.Other(ControlChar.ZeroWidthNonJoinerChar);
			CharacterFormat.SetFormatting(run, "Hidden", true);

			Paragraph para = blocks.Add(new Paragraph()) as Paragraph;
			para.Items.Add(run);
			para.CanDelete = false;
			para.CanEdit = false;
			para.CanMerge = false;
			para.CanSplit = false;

			// int.ToString with a custom numeric format copies the prefix as literal text and pads
			// the non-negative random number to at least eight digits. For example, 1234 becomes
			// osj_autoparaId_00001234, while a ten-digit number keeps all ten digits.
			para.ParagraphId = this.randomGenerator.Next().ToString(AutoParagraphIdPrefix + "00000000");

			return para;
		}

		/// <summary>
		/// Returns false and adds nothing when section is null. Otherwise it appends a PageBreak
		/// after the blocks already in the section and returns true. Convert ignores the return
		/// value.
		/// </summary>
		private bool AddPageBreak(Section section)
		{
			if (section == null)
			{
				return false;
			}

			section.Blocks.Add(new PageBreak());
			return true;
		}

		/// <summary>
		/// Fills para in three steps. First every text visual becomes runs and breaks. Then
		/// character formatting from at most one text visual is applied to matching runs. Finally
		/// the paragraph format is set.
		/// </summary>
		private void ConvertParagraph(Paragraph para, ParagraphVisual visualPara)
		{
			// Converts and adds each text visual into the paragraph
			foreach (var textVisual in visualPara.Texts)
			{
				// text and run start fresh for each text visual, so text from two text visuals
				// never shares a run.
				StringBuilder text = new StringBuilder();
				Run run = new Run();

				foreach (var point in textVisual.Text)
				{
					// Each point's UnicodeText is matched as a whole string. The two-character
					// strings ^d and ^n are treated as break markers, not as literal text.
					switch (point.UnicodeText)
					{
						case "^d":
							// Pending text is flushed into its own run before the break so the
							// break keeps its position. When nothing is pending, no empty run is
							// added. For example, points a, b, ^d, c give run ab, a column break,
							// then run c.
							if (text.Length > 0)
							{
								this.SetText(run, text);
								para.Items.Add(run);
								run = new Run();
								text = new StringBuilder();
							};
							para.Items.Add(new Break(BreakType.ColumnBreak));
							continue;

						// Same flushing as the column case, but a line break is inserted.
						case "^n":
							if (text.Length > 0)
							{
								this.SetText(run, text);
								para.Items.Add(run);
								run = new Run();
								text = new StringBuilder();
							};
							para.Items.Add(new Break(BreakType.LineBreak));
							continue;

						// Opening and closing curly double quotes both become a straight double
						// quote.
						case "\u201C":
							text.Append("\u0022");
							continue;

						case "\u201D":
							text.Append("\u0022");
							continue;

						// Opening and closing curly single quotes both become a straight
						// apostrophe.
						case "\u2018":
							text.Append("\u0027");
							continue;

						case "\u2019":
							text.Append("\u0027");
							continue;

						default:
							text.Append(point.UnicodeText);
							continue;
					}
				}

				// Text after the last break is flushed here. A text visual that ends in a break
				// adds no trailing empty run.
				if (text.Length > 0)
				{
					this.SetText(run, text);
					para.Items.Add(run);
				}
			}

			// Only the first text visual whose character formats show a background change, bold,
			// italic, underline, strikeout or stroke-out is applied. The break after handling it
			// ends this loop, so later text visuals leave the runs' formats untouched.
			foreach (var textVisual in visualPara.Texts)
			{
				if (textVisual.CharacterFormats.Any(c => (
					(c.IsBackgroundChanged == true) ||
					(c.AreAllCharactersBold == true) ||
					(c.AreAllCharactersItalic == true) ||
					(c.UnderlineStyle != UnderlineStyle.None) ||
					(c.AreAllCharactersStrikeout == true) ||
					(c.AreAllCharactersStrokeOut == true))))
				{
					// With several text visuals, the runs are searched for ones whose text equals
					// a single point of this text visual. With just one text visual, the first Run
					// takes the format directly.
					if (visualPara.Texts.Count() > 1)
					{
						foreach (Run run in para.InlineLevelElements.OfType<Run>())
						{
							// IndexOf with a predicate gives a negative value when no point
							// matches. A run whose whole text is not exactly one point's
							// UnicodeText is therefore skipped.
							if (textVisual.Text.IndexOf(t => string.Equals(t.UnicodeText, run.Text) == true) < 0)
							{
								continue;
							}

							// A run equal to the text visual's first point is reformatted in
							// place, and the search goes on.
							if (string.Equals(textVisual.Text[0].UnicodeText, run.Text) == true)
							{
								SetCharacterFormat(run.CharacterFormat, textVisual);
							}
							else
							{
								// Any other matching run is bracketed. A zero-width non-joiner is
								// merged into the run, and another is inserted just before it
								// carrying a clone of the run's current format. Then the run
								// itself gets the new format.
								run.Merge(Run.Other(ControlChar.ZeroWidthNonJoinerChar));
								para.InlineLevelElements.Insert(
									para.InlineLevelElements.IndexOf(run),
									Run.Other(ControlChar.ZeroWidthNonJoinerChar)).CharacterFormat = run.CharacterFormat.Clone();
								SetCharacterFormat(run.CharacterFormat, textVisual);
								// The loop is left at once because the inline collection it
								// enumerates has just been changed.
								break;
							}
						}
					}
					else
					{
						// FirstOrDefault yields null when the paragraph holds no Run, and then no
						// format is applied.
						Run run = para.InlineLevelElements.OfType<Run>().FirstOrDefault();
						if (run != null)
						{
							SetCharacterFormat(run.CharacterFormat, textVisual);
						}
					}

					break;
				}
			}

			// The paragraph format is applied last, after all runs and breaks exist.
			SetParagraphFormat(para.ParagraphFormat, visualPara);
		}

		private void ConvertTable(Table table, TableVisual visualTable)
		{
			// Every row is added to the table before any row is formatted, so the row set is
			// complete when SetTableRowFormat reads ParentRow.IsLast. ToList forces the Select to
			// run immediately.
			List<TableRow> rows = visualTable.Rows.Select(v => table.Rows.Add(new TableRow())).ToList();
			int rowIndex = 0;
			foreach (var visualRow in visualTable.Rows)
			{
				// rows and visualTable.Rows are paired by position through rowIndex.
				this.ConvertTableRow(rows[rowIndex++], visualRow);
			}
		}

		private void ConvertTableRow(TableRow row, TableRowVisual visualRow)
		{
			SetTableRowFormat(row.TableRowFormat, visualRow);

			foreach (var visualCell in visualRow.Cells)
			{
				// Cells are appended in the order of visualRow.Cells. Each cell is added to the
				// row before it is formatted and filled.
				this.ConvertTableCell(row.Cells.Add(new TableCell()), visualCell);
			}
		}

		private void ConvertTableCell(TableCell cell, TableCellVisual visualCell)
		{
			SetTableCellFormat(cell.TableCellFormat, visualCell);

			// Only the cell's ParagraphVisual elements are converted, and any other element kind
			// adds nothing. These are plain new Paragraph objects, without AddParagraph's hidden
			// run, locks or id.
			foreach (var para in visualCell.Elements.OfType<ParagraphVisual>())
			{
				this.ConvertParagraph(cell.Blocks.Add(new Paragraph()) as Paragraph, para);
			}
		}

		/// <summary>
		/// Builds a new SingleBorder from a visual border. Line styles and art style go through the
		/// enum casts, and the numeric and flag values are copied. Color is set only when HasColor
		/// is true. AutoColor is set to 0 whenever HasAutoColor is true, with or without a color.
		/// </summary>
		private static SingleBorder ConvertSingleBorder(SingleBorderVisual borderVisual)
		{
			SingleBorder border = new SingleBorder();
			border.LineStyle = ConvertSingleBorderType(borderVisual.Type);
			border.LineStyleAlternatingWith = ConvertSingleBorderType(borderVisual.AlternatingWithType);
			border.LineWidth = borderVisual.Width;
			border.Space = borderVisual.Space;
			border.Shadow = borderVisual.Shadow;
			border.Frame = borderVisual.Frame;
			if (borderVisual.HasColor)
			{
				border.Color = borderVisual.Color.WebValue;
				if (borderVisual.HasAutoColor) border.AutoColor = 0;
			}
			else
			{
				if (borderVisual.HasAutoColor) border.AutoColor = 0;
			}
			border.ArtStyle = ConvertBorderStyle(borderVisual.ArtStyle);
			border.ArtWidth = borderVisual.ArtWidth;
			return border;
		}

		/// <summary>
		/// A null or empty builder leaves run.Text as it was. Otherwise the text passes through
		/// TextPreprocessor.EncodeUnicodeText before it is stored.
		/// </summary>
		private void SetText(Run run, StringBuilder text)
		{
			if (text == null)
			{
				return;
			}
			if (text.Length <= 0)
			{
				return;
			}
			run.Text = TextPreprocessor.EncodeUnicodeText(text.ToString());
		}

		private static void SetPageSetup(PageSetup pageSetup, SectionVisual visualSection)
		{
			// The page size is set first because the orientation and the right and bottom margins
			// below are derived from it.
			pageSetup.PageWidth = visualSection.PageSize.Width;
			pageSetup.PageHeight = visualSection.PageSize.Height;
			// Width not greater than height counts as portrait, so a square page is portrait. For
			// example, 842 by 595 gives landscape.
			pageSetup.Orientation = (pageSetup.PageWidth <= pageSetup.PageHeight) ? Orientation.Portrait : Orientation.Landscape;
			pageSetup.LineCharactersCount = visualSection.CharNums;
			pageSetup.PageLinesCount = visualSection.LineNums;
			// A NaN LinePitch leaves CharsLine and CharsLineSpace unchanged.
			if (float.IsNaN(visualSection.LinePitch) == false)
			{
				pageSetup.CharsLine = visualSection.LinePitch;
				pageSetup.CharsLineSpace = 0;
			}
			pageSetup.HorizontalEndNote = false;
			pageSetup.PaperTray = visualSection.PaperNo;
			// Fixed at 10.5 for every section, not read from visualSection.
			pageSetup.CharsSize = 10.5F;
			// Header distance comes from the height of BadArea and footer distance from the height
			// of DaddyArea.
			pageSetup.HeaderDistance = visualSection.BadArea.Height;
			pageSetup.FooterDistance = visualSection.DaddyArea.Height;
			pageSetup.DifferentEvenOddPages = false;
			pageSetup.PageBorderDepth = PageBorderDepth.Text;
			// Page borders are replaced with a new MultipleBorders instance.
			pageSetup.PageBorders = new MultipleBorders();

			// Column count, separator line and column spacing come straight from the section.
			pageSetup.ColumnsCount = visualSection.ColCount;
			pageSetup.ColumnLineVisible = visualSection.BorderColumns;
			pageSetup.ColumnSpace = visualSection.ColPitch;

			// Left and top are copied directly, while right and bottom are measured back from the
			// page size. For example, PageWidth 595 and PageArea.Right 540 give RightMargin 55.
			pageSetup.TopMargin = visualSection.PageArea.Top;
			pageSetup.LeftMargin = visualSection.PageArea.Left;
			pageSetup.RightMargin = pageSetup.PageWidth - visualSection.PageArea.Right;
			pageSetup.BottomMargin = pageSetup.PageHeight - visualSection.PageArea.Bottom;

			pageSetup.GutterPosition = visualSection.BindType;
			// The gutter is BindOffset scaled by BindSide. For example, offset 20 with BindSide 2
			// gives 40.
			pageSetup.GutterCoords = visualSection.BindOffset * visualSection.BindSide;

			// Text alignment is read from AlignmentYItem, the same item Convert uses to place the
			// anchor paragraph.
			pageSetup.PageStartVerticalAlignment = visualSection.ManualPage;
			pageSetup.HorizontalTextAlignment = visualSection.AlignmentYItem.AlignPos;
			pageSetup.VerticalTextAlignment = visualSection.AlignmentYItem.VerticalAlign;
		}

		/// <summary>
		/// Copies the measured layout of one paragraph visual: nesting, floating position, line
		/// spacing, flow flags, indents, spacing, drop cap, side borders, shading and alignment.
		/// </summary>
		private static void SetParagraphFormat(ParagraphFormat paraFormat, ParagraphVisual paraVisual)
		{
			// Any nesting depth of one or more marks the paragraph as wrapped in a table.
			paraFormat.IsWrappedInTable = (paraVisual.TableNesting >= 1);

			if (paraVisual.RelPos.HasValue == true)
			{
				// x is taken relative to the column and y relative to the paragraph, both in
				// points, with the width from Size.X. Without RelPos the existing layout is kept.
				Layout transform = Layout.Floating(
					new HorizontalPosition(paraVisual.RelPos.Value.X, LengthUnit.Point,
					RelativeHorizontalPosition.Column),
					new VerticalPosition(paraVisual.RelPos.Value.Y, LengthUnit.Point,
					RelativeVerticalPosition.Paragraph),
					new Size(paraVisual.Size.X));
				paraFormat.Layout = transform;
			}

			// The spacing value is copied as is and only its rule is translated. For example,
			// Pixel spacing 14 becomes 14 with an at-least rule.
			paraFormat.LineSpacing = paraVisual.LineSpace;
			paraFormat.LineSpacingRule = ConvertLineSpacingRule(paraVisual.LineSpaceType);
			paraFormat.MaximumLineHeight = paraVisual.MaximumLineHeight;
			paraFormat.MinimumLineHeight = paraVisual.MinimumLineHeight;

			paraFormat.PageBreakBefore = paraVisual.IsPageBreakBefore;
			paraFormat.WidowOrphanControl = paraVisual.WidowOrphanControl;
			paraFormat.KinsokuControl = paraVisual.KinsokuControl;
			paraFormat.WordWrap = paraVisual.WordWrap;

			paraFormat.Indent.Start = paraVisual.Body_Left;
			paraFormat.Indent.End = paraVisual.Body_Right;
			paraFormat.Indent.FirstLine = paraVisual.Body_FirstLeft;
			// A negative right indent turns on AdjustIndentRightMargin. For example, Body_Right -5
			// sets it and 0 clears it.
			paraFormat.Indent.AdjustIndentRightMargin = paraVisual.Body_Right < 0.0F;

			paraFormat.SpacingBefore = paraVisual.BlockBefore;
			paraFormat.SpacingAfter = paraVisual.BlockAfter;

			// A drop cap exists only when WordIndex is zero or more. Type, font, lines and
			// distance are copied either way, and the type is a plain numeric cast.
			paraFormat.FirstChar.HasDropCap = (paraVisual.FirstChar.WordIndex >= 0);
			paraFormat.FirstChar.DropCapType = (DropCapType)paraVisual.FirstChar.Type;
			paraFormat.FirstChar.FontName = paraVisual.FirstChar.FontName;
			paraFormat.FirstChar.Lines = paraVisual.FirstChar.Lines;
			paraFormat.FirstChar.Distance = paraVisual.FirstChar.Distance;

			// Only the four sides are set here. The horizontal, vertical and frame borders of the
			// paragraph format are left as they were.
			paraFormat.Borders.LeftBorder = ConvertSingleBorder(paraVisual.Borders.Left);
			paraFormat.Borders.RightBorder = ConvertSingleBorder(paraVisual.Borders.Right);
			paraFormat.Borders.TopBorder = ConvertSingleBorder(paraVisual.Borders.Top);
			paraFormat.Borders.BottomBorder = ConvertSingleBorder(paraVisual.Borders.Bottom);

			// Without a Shaded value, the existing background color stays.
			if (paraVisual.Shaded.HasValue == true)
			{
				paraFormat.Shading.BackgroundColor = paraVisual.Shaded.Value.WebValue;
			}

			// Justified text becomes JustifiedStyle.Stretch plus Left, because
			// ConvertHorizontalAlignment maps Justified to Left.
			if (paraVisual.Alignment == RalsaLin.Office.External.Fixed.Structure.Align.Justified)
			{
				paraFormat.JustifiedStyle = JustifiedStyle.Stretch;
			}
			paraFormat.HorizontalAlignment = ConvertHorizontalAlignment(paraVisual.Alignment);
		}

		private static void SetTableFormat(TableFormat tableFormat, TableVisual tableVisual)
		{
			// The first row with a non-negative PosX and a CenterPos of at least half of Bound.X
			// centers the table and stops the scan. For example, Bound.X 400 sets the threshold at
			// 200, so a row at PosX 10 with CenterPos 250 qualifies. If no row qualifies, the
			// alignment and overlap settings are left as they were.
			foreach (var row in tableVisual.Rows)
			{
				if (row.PosX < 0.0F) continue;
				if (row.CenterPos < (tableVisual.Bound.X / 2.0F)) continue;

				tableFormat.RelativeHorizontalAlignment = false;
				tableFormat.AllowCellOverlap = true;
				tableFormat.HorizontalAlignment = HorizontalAlignment.Center;
				break;
			}

			// A fresh TextWrappingTable replaces any earlier one. Its four distances come from the
			// header positions.
			tableFormat.TextWrapping = new TextWrappingTable();
			tableFormat.TextWrapping.Horizontal.DistanceFromTable.Left = tableVisual.LeftHeaderPos;
			tableFormat.TextWrapping.Horizontal.DistanceFromTable.Right = tableVisual.RightHeaderPos;
			tableFormat.TextWrapping.Vertical.DistanceFromTable.Upper = tableVisual.UpperHeaderPos;
			tableFormat.TextWrapping.Vertical.DistanceFromTable.Lower = tableVisual.LowerHeaderPos;

			SetBorders(tableFormat.Borders, tableVisual.Borders);
		}

		private static void SetTableRowFormat(TableRowFormat rowFormat, TableRowVisual rowVisual)
		{
			rowFormat.Height = rowVisual.Height;
			// The sign of Height picks the rule. Zero or a positive value means at least that
			// height, and a negative value means exactly. For example, 12 gives AtLeast, while -12
			// gives Exactly with -12 stored as the height.
			rowFormat.HeightType = rowFormat.Height >= 0.0F ? TableRowHeightType.AtLeast : TableRowHeightType.Exactly;
			// NoCrossPage is inverted: a row that must not cross pages may not break between
			// pages.
			rowFormat.AllowBreakBetweenPages = !rowVisual.NoCrossPage;
			rowFormat.HeaderRepeat = rowVisual.IsDesignateHeader;
			rowFormat.LeftWidth = rowVisual.PosX;
			rowFormat.CellSpacing = rowVisual.SpaceBetweenCell;
			rowFormat.StartGridBefore = rowVisual.GridStartOffset;
			rowFormat.StartGridAfter = rowVisual.GridEndOffset;
			// The last row is right-aligned and every other row left-aligned. This relies on all
			// rows already being in the table, which ConvertTable ensures.
			rowFormat.HorizontalAlignment = (rowFormat.ParentRow.IsLast == true) ?
				HorizontalAlignment.Right : HorizontalAlignment.Left;
			rowFormat.VerticalAlignment = VerticalAlignment.Center;

			rowFormat.IsDynamicColumn = rowVisual.IsDynamicCell;
			rowFormat.LeftMinimumWidth = rowVisual.CellMinimumWidthBefore;
		}

		/// <summary>
		/// Sets the cell's width, alignment, margins, wrapping, span and shading, then picks its
		/// borders. These are either the visual borders unchanged, or an adjusted set driven by the
		/// positioned paragraph at index RelNum.
		/// </summary>
		private static void SetTableCellFormat(TableCellFormat cellFormat, TableCellVisual cellVisual)
		{
			cellFormat.PreferredWidth = new TableCellPreferredWidth(cellVisual.Size.Width);
			cellFormat.VerticalAlignment = ConvertVerticalAlignment(cellVisual.VerticalAlignment);
			cellFormat.Margin.Left = cellVisual.CellMargin.Left;
			cellFormat.Margin.Right = cellVisual.CellMargin.Right;
			cellFormat.Margin.Top = cellVisual.CellMargin.Top;
			cellFormat.Margin.Bottom = cellVisual.CellMargin.Bottom;
			// IsNoWrap is inverted into WrapText.
			cellFormat.WrapText = !cellVisual.IsNoWrap;
			cellFormat.HasNoFit = cellVisual.HasNoFit;
			cellFormat.GridSpan = cellVisual.GridSpan;
			// A transparent cell gets the transparent color's web value instead of BackColor.
			cellFormat.Shading.BackgroundColor = (cellVisual.IsTransparent == true) ? Color.Transparent.WebValue : cellVisual.BackColor.WebValue;

			// A negative RelNum or RelDecimal means there is no reference paragraph, and the
			// visual borders are used unchanged.
			if ((cellVisual.RelNum < 0) || (cellVisual.RelDecimal < 0))
			{
				SetBorders(cellFormat.Borders, cellVisual.Borders);
				return;
			}

			// RelNum counts only the cell's paragraph elements. An out-of-range index gives null,
			// which falls back to the plain borders just like a paragraph without RelPos.
			ParagraphVisual paraVisual = cellVisual.Elements.OfType<ParagraphVisual>().ElementAtOrDefault(cellVisual.RelNum);
			if ((paraVisual == null) || (paraVisual.RelPos.HasValue == false))
			{
				SetBorders(cellFormat.Borders, cellVisual.Borders);
				return;
			}

			// x is the paragraph's offset in the cell minus the left cell margin. For example,
			// RelPos.X 20 and CellMargin.Left 5 give 15.
			float x = paraVisual.RelPos.Value.X - cellVisual.CellMargin.Left;

			SingleBorderVisual borderLeft = cellVisual.Borders.Left;
			if (borderLeft.IsValid == false)
			{
				cellFormat.Borders.LeftBorder = new SingleBorder();
				cellFormat.Margin.Left = x;
			}
			else
			{
				cellFormat.Borders.LeftBorder = ConvertSingleBorder(borderLeft);
				// A valid left border also adds its space, so border space 2 turns the 15 above
				// into 17. Without a valid border the side is blank and the margin is just x.
				cellFormat.Margin.Left = borderLeft.Space + x;
			}

			// In this branch the right and top borders are always blank and the right margin is 0.
			// The bottom border is kept only when it is valid.
			cellFormat.Borders.RightBorder = new SingleBorder();
			cellFormat.Margin.Right = 0.0F;
			cellFormat.Borders.TopBorder = new SingleBorder();
			SingleBorderVisual borderBottom = cellVisual.Borders.Bottom;
			if (borderBottom.IsValid == false)
			{
				cellFormat.Borders.BottomBorder = new SingleBorder();
			}
			else
			{
				cellFormat.Borders.BottomBorder = ConvertSingleBorder(borderBottom);
			}
		}

		/// <summary>
		/// Converts all seven visual borders, the four sides plus horizontal, vertical and frame,
		/// into new SingleBorder objects.
		/// </summary>
		private static void SetBorders(MultipleBorders borders, MultipleBordersVisual bordersVisual)
		{
			borders.LeftBorder = ConvertSingleBorder(bordersVisual.Left);
			borders.RightBorder = ConvertSingleBorder(bordersVisual.Right);
			borders.TopBorder = ConvertSingleBorder(bordersVisual.Top);
			borders.BottomBorder = ConvertSingleBorder(bordersVisual.Bottom);
			borders.HorizontalBorder = ConvertSingleBorder(bordersVisual.Horizontal);
			borders.VerticalBorder = ConvertSingleBorder(bordersVisual.Vertical);
			borders.FrameBorder = ConvertSingleBorder(bordersVisual.Frame);
		}

		private static void SetCharacterFormat(CharacterFormat charFormat, TextVisual textVisual)
		{
			// Nothing is written when all fourteen properties already match.
			// IsEqualCharacterFormat must compare exactly the properties set below, including the
			// derived shading color and pattern.
			if (IsEqualCharacterFormat(charFormat, textVisual))
			{
				return;
			}
			charFormat.EastAsianFontName = textVisual.EastAsianFontName;
			charFormat.LatinFontName = textVisual.LatinFontName;
			charFormat.ForegroundColor = textVisual.ForegroundColor.WebValue;
			// A changed background gives its color with a 25 percent shading pattern. Otherwise
			// the shading is transparent with a clear pattern.
			charFormat.ShadingColor = (textVisual.IsBackgroundChanged == true) ? textVisual.BackgroundColor.WebValue : Color.Transparent.WebValue;
			charFormat.ShadingPattern = (textVisual.IsBackgroundChanged == true) ? ShadingPattern.Percent25 : ShadingPattern.Clear;
			charFormat.Kerning.IsEnabled = textVisual.Kerning;
			charFormat.Kerning.MinimumFontSize = textVisual.KerningFontSize;
			charFormat.Bold = textVisual.AreAllCharactersBold;
			charFormat.Italic = textVisual.AreAllCharactersItalic;
			charFormat.UnderlineStyle = textVisual.UnderlineStyle;
			charFormat.Strikeout = textVisual.AreAllCharactersStrikeout;
			charFormat.StrokeOut = textVisual.AreAllCharactersStrokeOut;
			charFormat.Size = textVisual.FontSize;
			charFormat.Scale = textVisual.FontScale;
		}

		/// <summary>
		/// Returns true only when every property that SetCharacterFormat would write already holds
		/// the value it would write. It stops at the first difference.
		/// </summary>
		private static bool IsEqualCharacterFormat(CharacterFormat charFormat, TextVisual textVisual)
		{
			if (string.Equals(charFormat.EastAsianFontName, textVisual.EastAsianFontName) == false)
			{
				return false;
			}
			if (string.Equals(charFormat.LatinFontName, textVisual.LatinFontName) == false)
			{
				return false;
			}
			if (charFormat.ForegroundColor != textVisual.ForegroundColor.WebValue)
			{
				return false;
			}
			// Compares against the same derived shading value that SetCharacterFormat computes,
			// not against the raw BackgroundColor.
			if (charFormat.ShadingColor != ((textVisual.IsBackgroundChanged == true) ?
				textVisual.BackgroundColor.WebValue : Color.Transparent.WebValue))
			{
				return false;
			}
			if (charFormat.ShadingPattern != ((textVisual.IsBackgroundChanged == true) ?
				ShadingPattern.Percent25 : ShadingPattern.Clear))
			{
				return false;
			}
			if (charFormat.Kerning.IsEnabled != textVisual.Kerning)
			{
				return false;
			}
			if (charFormat.Kerning.MinimumFontSize != textVisual.KerningFontSize)
			{
				return false;
			}
			if (charFormat.Bold != textVisual.AreAllCharactersBold)
			{
				return false;
			}
			if (charFormat.Italic != textVisual.AreAllCharactersItalic)
			{
				return false;
			}
			if (charFormat.UnderlineStyle != textVisual.UnderlineStyle)
			{
				return false;
			}
			if (charFormat.Strikeout != textVisual.AreAllCharactersStrikeout)
			{
				return false;
			}
			if (charFormat.StrokeOut != textVisual.AreAllCharactersStrokeOut)
			{
				return false;
			}
			if (charFormat.Size != textVisual.FontSize)
			{
				return false;
			}
			if (charFormat.Scale != textVisual.FontScale)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Reduces a group of paragraph visuals to one. For each property it tallies values across
		/// the group, keeps a value only when every paragraph shares it, and otherwise uses the
		/// first paragraph's value.
		/// </summary>
		private static ParagraphVisual CreateRepresentativeParagraphVisual(IEnumerable<ParagraphVisual> paragraphs)
		{
			// An empty group yields a blank ParagraphVisual. paragraphs is enumerated several
			// times, by Count, by each ElementAtOrDefault and by the loop.
			if (paragraphs.Count() <= 0)
			{
				return new ParagraphVisual(null);
			}

			SingleBorderVisual defaultBorder = new SingleBorderVisual();

			int count = paragraphs.Count();

			// Each dictionary tallies a property value against the number of paragraphs carrying
			// it. The single-argument Add in the loop fills it, and GetRepresentativeOrDefault
			// reads it.
			Dictionary<RalsaLin.Office.External.Fixed.Structure.Align, int> align = new Dictionary<RalsaLin.Office.External.Fixed.Structure.Align, int>();
			Dictionary<float, int> body_Left = new Dictionary<float, int>();
			Dictionary<float, int> body_Right = new Dictionary<float, int>();
			Dictionary<float, int> body_FirstLeft = new Dictionary<float, int>();
			Dictionary<float, int> body_BreakPos = new Dictionary<float, int>();
			Dictionary<float, int> lineSpace = new Dictionary<float, int>();
			Dictionary<LineSpaceType, int> lineSpaceType = new Dictionary<LineSpaceType, int>();
			Dictionary<float, int> maximumLineHeight = new Dictionary<float, int>();
			Dictionary<float, int> minimumLineHeight = new Dictionary<float, int>();
			Dictionary<float, int> blockBefore = new Dictionary<float, int>();
			Dictionary<float, int> blockAfter = new Dictionary<float, int>();
			Dictionary<bool, int> isKinsokuSide = new Dictionary<bool, int>();
			Dictionary<bool, int> wordWrap = new Dictionary<bool, int>();
			Dictionary<bool, int> widowOrphanControl = new Dictionary<bool, int>();
			Dictionary<bool, int> kinsokuControl = new Dictionary<bool, int>();
			Dictionary<bool, int> isPageBreakBefore = new Dictionary<bool, int>();
			Dictionary<int, int> tableNesting = new Dictionary<int, int>();
			Dictionary<RalsaLin.Office.External.Fixed.Structure.SingleBorderType, int> topBorderLine = new Dictionary<RalsaLin.Office.External.Fixed.Structure.SingleBorderType, int>();
			Dictionary<float, int> topBorderSpace = new Dictionary<float, int>();
			Dictionary<float, int> topBorderWidth = new Dictionary<float, int>();
			Dictionary<Rgba, int> topBorderColor = new Dictionary<Rgba, int>();
			Dictionary<bool, int> topBorderHasColor = new Dictionary<bool, int>();
			Dictionary<bool, int> topBorderHasAutoColor = new Dictionary<bool, int>();
			Dictionary<bool, int> topBorderShadow = new Dictionary<bool, int>();
			Dictionary<bool, int> topBorderFrame = new Dictionary<bool, int>();
			Dictionary<RalsaLin.Office.External.Fixed.Structure.BorderStyle, int> topBorderArtStyle = new Dictionary<RalsaLin.Office.External.Fixed.Structure.BorderStyle, int>();
			Dictionary<float, int> topBorderArtWidth = new Dictionary<float, int>();
			Dictionary<RalsaLin.Office.External.Fixed.Structure.SingleBorderType, int> bottomBorderLine = new Dictionary<RalsaLin.Office.External.Fixed.Structure.SingleBorderType, int>();
			Dictionary<float, int> bottomBorderSpace = new Dictionary<float, int>();
			Dictionary<float, int> bottomBorderWidth = new Dictionary<float, int>();
			Dictionary<Rgba, int> bottomBorderColor = new Dictionary<Rgba, int>();
			Dictionary<bool, int> bottomBorderHasColor = new Dictionary<bool, int>();
			Dictionary<bool, int> bottomBorderHasAutoColor = new Dictionary<bool, int>();
			Dictionary<bool, int> bottomBorderShadow = new Dictionary<bool, int>();
			Dictionary<bool, int> bottomBorderFrame = new Dictionary<bool, int>();
			Dictionary<RalsaLin.Office.External.Fixed.Structure.BorderStyle, int> bottomBorderArtStyle = new Dictionary<RalsaLin.Office.External.Fixed.Structure.BorderStyle, int>();
			Dictionary<float, int> bottomBorderArtWidth = new Dictionary<float, int>();
			Dictionary<SingleBorderVisual, int> boxBorder = new Dictionary<SingleBorderVisual, int>();
			Dictionary<float, int> firstCharPos = new Dictionary<float, int>();
			Dictionary<float, int> firstCharSize = new Dictionary<float, int>();
			Dictionary<DropCapType, int> firstCharType = new Dictionary<DropCapType, int>();
			Dictionary<string, int> firstCharFontName = new Dictionary<string, int>();
			Dictionary<int, int> firstCharLines = new Dictionary<int, int>();
			Dictionary<float, int> firstCharDistance = new Dictionary<float, int>();
			Dictionary<int, int> firstCharIndent = new Dictionary<int, int>();
			Dictionary<int, int> firstCharWordIndex = new Dictionary<int, int>();
			Dictionary<int, int> firstCharWordCount = new Dictionary<int, int>();
			Dictionary<Rgba?, int> shaded = new Dictionary<Rgba?, int>();
			float? relPosX = null;
			float? relPosY = null;

			// These fallbacks are the first paragraph's values, used wherever the group disagrees.
			RalsaLin.Office.External.Fixed.Structure.Align alignDefault = paragraphs.ElementAtOrDefault(0).Alignment;
			float body_LeftDefault = paragraphs.ElementAtOrDefault(0).Body_Left;
			float body_RightDefault = paragraphs.ElementAtOrDefault(0).Body_Right;
			float body_FirstLeftDefault = paragraphs.ElementAtOrDefault(0).Body_FirstLeft;
			float body_BreakPosDefault = paragraphs.ElementAtOrDefault(0).Body_BreakPos;
			// lineSpaceDefault is not given a value here, so LineSpace falls back to -1 when the
			// paragraphs disagree.
			float? lineSpaceDefault = null;
			LineSpaceType lineSpaceTypeDefault = paragraphs.ElementAtOrDefault(0).LineSpaceType;
			float maximumLineHeightDefault = paragraphs.ElementAtOrDefault(0).MaximumLineHeight;
			// When the first paragraph is Ichigyobadori, the minimum line height fallback is -1.
			float minimumLineHeightDefault = (lineSpaceTypeDefault != LineSpaceType.Ichigyobadori) ?
				paragraphs.ElementAtOrDefault(0).MinimumLineHeight : -1.0F;
			float blockBeforeDefault = paragraphs.ElementAtOrDefault(0).BlockBefore;
			float blockAfterDefault = paragraphs.ElementAtOrDefault(0).BlockAfter;
			bool isKinsokuSideDefault = paragraphs.ElementAtOrDefault(0).IsKinsokuSide;
			bool wordWrapDefault = paragraphs.ElementAtOrDefault(0).WordWrap;
			bool widowOrphanControlDefault = paragraphs.ElementAtOrDefault(0).WidowOrphanControl;
			bool kinsokuControlDefault = paragraphs.ElementAtOrDefault(0).KinsokuControl;
			bool isPageBreakBeforeDefault = paragraphs.ElementAtOrDefault(0).IsPageBreakBefore;
			int tableNestingDefault = paragraphs.ElementAtOrDefault(0).TableNesting;
			RalsaLin.Office.External.Fixed.Structure.SingleBorderType topBorderLineDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.Type;
			float topBorderSpaceDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.Space;
			float topBorderWidthDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.Width;
			Rgba topBorderColorDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.Color;
			bool topBorderHasColorDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.HasColor;
			bool topBorderHasAutoColorDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.HasAutoColor;
			bool topBorderShadowDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.Shadow;
			bool topBorderFrameDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.Frame;
			RalsaLin.Office.External.Fixed.Structure.BorderStyle topBorderArtStyleDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.ArtStyle;
			float topBorderArtWidthDefault = paragraphs.ElementAtOrDefault(0).Borders.Top.ArtWidth;
			RalsaLin.Office.External.Fixed.Structure.SingleBorderType bottomBorderLineDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.Type;
			float bottomBorderSpaceDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.Space;
			float bottomBorderWidthDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.Width;
			Rgba bottomBorderColorDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.Color;
			bool bottomBorderHasColorDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.HasColor;
			bool bottomBorderHasAutoColorDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.HasAutoColor;
			bool bottomBorderShadowDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.Shadow;
			bool bottomBorderFrameDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.Frame;
			RalsaLin.Office.External.Fixed.Structure.BorderStyle bottomBorderArtStyleDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.ArtStyle;
			float bottomBorderArtWidthDefault = paragraphs.ElementAtOrDefault(0).Borders.Bottom.ArtWidth;
			float firstCharPosDefault = paragraphs.ElementAtOrDefault(0).FirstChar.Position;
			float firstCharSizeDefault = paragraphs.ElementAtOrDefault(0).FirstChar.Size;
			DropCapType firstCharTypeDefault = paragraphs.ElementAtOrDefault(0).FirstChar.Type;
			string firstCharFontNameDefault = paragraphs.ElementAtOrDefault(0).FirstChar.FontName;
			int firstCharLinesDefault = paragraphs.ElementAtOrDefault(0).FirstChar.Lines;
			float firstCharDistanceDefault = paragraphs.ElementAtOrDefault(0).FirstChar.Distance;
			int firstCharIndentDefault = paragraphs.ElementAtOrDefault(0).FirstChar.Indent;
			int firstCharWordIndexDefault = paragraphs.ElementAtOrDefault(0).FirstChar.WordIndex;
			int firstCharWordCountDefault = paragraphs.ElementAtOrDefault(0).FirstChar.WordCount;
			Rgba? shadedDefault = paragraphs.ElementAtOrDefault(0).Shaded;

			foreach (var para in paragraphs)
			{
				// This is a per-paragraph snapshot of the top border, used as a key in boxBorder.
				// Color is copied only when it is present.
				SingleBorderVisual currentDefaultBorder = new SingleBorderVisual();
				currentDefaultBorder.ArtStyle = para.Borders.Top.ArtStyle;
				currentDefaultBorder.ArtWidth = para.Borders.Top.ArtWidth;
				if ((object)para.Borders.Top.Color != null)
				{
					currentDefaultBorder.Color = para.Borders.Top.Color;
				}
				currentDefaultBorder.Frame = para.Borders.Top.Frame;
				currentDefaultBorder.HasColor = para.Borders.Top.HasColor;
				currentDefaultBorder.Shadow = para.Borders.Top.Shadow;
				currentDefaultBorder.Space = para.Borders.Top.Space;
				currentDefaultBorder.Type = para.Borders.Top.Type;
				currentDefaultBorder.Width = para.Borders.Top.Width;

				// Each pass adds one entry per tally for this paragraph, so an unconditional tally
				// sums to count.
				align.Add(para.Alignment);
				body_Left.Add(para.Body_Left);
				body_Right.Add(para.Body_Right);
				body_FirstLeft.Add(para.Body_FirstLeft);
				body_BreakPos.Add(para.Body_BreakPos);
				lineSpace.Add(para.LineSpace);
				lineSpaceType.Add(para.LineSpaceType);
				maximumLineHeight.Add(para.MaximumLineHeight);
				// Ichigyobadori paragraphs do not count toward the minimum line height tally.
				if (para.LineSpaceType != LineSpaceType.Ichigyobadori)
				{
					minimumLineHeight.Add(para.MinimumLineHeight);
				}
				blockBefore.Add(para.BlockBefore);
				blockAfter.Add(para.BlockAfter);
				isKinsokuSide.Add(para.IsKinsokuSide);
				wordWrap.Add(para.WordWrap);
				widowOrphanControl.Add(para.WidowOrphanControl);
				kinsokuControl.Add(para.KinsokuControl);
				isPageBreakBefore.Add(para.IsPageBreakBefore);
				tableNesting.Add(para.TableNesting);
				topBorderLine.Add(para.Borders.Top.Type);
				topBorderSpace.Add(para.Borders.Top.Space);
				topBorderWidth.Add(para.Borders.Top.Width);
				// Null colors are skipped, so the color tallies can sum to less than count.
				if ((object)para.Borders.Top.Color != null)
				{
					topBorderColor.Add(para.Borders.Top.Color);
				}
				topBorderHasColor.Add(para.Borders.Top.HasColor);
				topBorderHasAutoColor.Add(para.Borders.Top.HasAutoColor);
				topBorderShadow.Add(para.Borders.Top.Shadow);
				topBorderFrame.Add(para.Borders.Top.Frame);
				topBorderArtStyle.Add(para.Borders.Top.ArtStyle);
				topBorderArtWidth.Add(para.Borders.Top.ArtWidth);
				bottomBorderLine.Add(para.Borders.Bottom.Type);
				bottomBorderSpace.Add(para.Borders.Bottom.Space);
				bottomBorderWidth.Add(para.Borders.Bottom.Width);
				if ((object)para.Borders.Bottom.Color != null)
				{
					bottomBorderColor.Add(para.Borders.Bottom.Color);
				}
				bottomBorderHasColor.Add(para.Borders.Bottom.HasColor);
				bottomBorderHasAutoColor.Add(para.Borders.Bottom.HasAutoColor);
				bottomBorderShadow.Add(para.Borders.Bottom.Shadow);
				bottomBorderFrame.Add(para.Borders.Bottom.Frame);
				bottomBorderArtStyle.Add(para.Borders.Bottom.ArtStyle);
				bottomBorderArtWidth.Add(para.Borders.Bottom.ArtWidth);
				// Whole top-border snapshots are tallied, so two paragraphs share a key only when
				// SingleBorderVisual treats the two snapshots as equal.
				boxBorder.Add(currentDefaultBorder);
				firstCharPos.Add(para.FirstChar.Position);
				firstCharSize.Add(para.FirstChar.Size);
				firstCharType.Add(para.FirstChar.Type);
				firstCharFontName.Add(para.FirstChar.FontName);
				firstCharLines.Add(para.FirstChar.Lines);
				firstCharDistance.Add(para.FirstChar.Distance);
				firstCharIndent.Add(para.FirstChar.Indent);
				firstCharWordIndex.Add(para.FirstChar.WordIndex);
				firstCharWordCount.Add(para.FirstChar.WordCount);
				// Null shading is skipped, so shaded holds only real colors.
				if ((object)para.Shaded != null)
				{
					shaded.Add(para.Shaded);
				}
			}

			// RelPos stays null because relPosX and relPosY are not assigned above. The box
			// borders are picked by position among the distinct snapshots in boxBorder's
			// enumeration order: first is Top, second Bottom, third Left and Vertical, fourth
			// Right and Frame. A missing position gets a fresh SingleBorderVisual. Horizontal is
			// set only with exactly two snapshots and takes the more frequent one, the second on a
			// tie. Shaded takes the first non-null color.
			return new ParagraphVisual(null)
			{
				Alignment = GetRepresentativeOrDefault(align, count, alignDefault),
				Body_Left = GetRepresentativeOrDefault(body_Left, count, body_LeftDefault),
				Body_Right = GetRepresentativeOrDefault(body_Right, count, body_RightDefault),
				Body_FirstLeft = GetRepresentativeOrDefault(body_FirstLeft, count, body_FirstLeftDefault),
				Body_BreakPos = GetRepresentativeOrDefault(body_BreakPos, count, body_BreakPosDefault),
				RelPos = relPosX.HasValue && relPosY.HasValue ?
					(Vector2D?)new Vector2D(relPosX.Value, relPosY.Value) : null,
				LineSpace = GetRepresentativeOrDefault(
				lineSpace, count, lineSpaceDefault.HasValue ? lineSpaceDefault.Value : -1.0F),
				LineSpaceType = GetRepresentativeOrDefault(lineSpaceType, count, lineSpaceTypeDefault),
				MaximumLineHeight = GetRepresentativeOrDefault(maximumLineHeight, count, maximumLineHeightDefault),
				MinimumLineHeight = lineSpaceTypeDefault != LineSpaceType.Ichigyobadori ?
					GetRepresentativeOrDefault(minimumLineHeight, count, minimumLineHeightDefault) : minimumLineHeightDefault,
				BlockBefore = GetRepresentativeOrDefault(blockBefore, count, blockBeforeDefault),
				BlockAfter = GetRepresentativeOrDefault(blockAfter, count, blockAfterDefault),
				IsKinsokuSide = GetRepresentativeOrDefault(isKinsokuSide, count, isKinsokuSideDefault),
				WordWrap = GetRepresentativeOrDefault(wordWrap, count, wordWrapDefault),
				WidowOrphanControl = GetRepresentativeOrDefault(widowOrphanControl, count, widowOrphanControlDefault),
				KinsokuControl = GetRepresentativeOrDefault(kinsokuControl, count, kinsokuControlDefault),
				IsPageBreakBefore = GetRepresentativeOrDefault(isPageBreakBefore, count, isPageBreakBeforeDefault),
				TableNesting = GetRepresentativeOrDefault(tableNesting, count, tableNestingDefault),
				DefaultTopBorder = new SingleBorderVisual()
				{
					Type = GetRepresentativeOrDefault(topBorderLine, count, topBorderLineDefault),
					Space = GetRepresentativeOrDefault(topBorderSpace, count, topBorderSpaceDefault),
					Width = GetRepresentativeOrDefault(topBorderWidth, count, topBorderWidthDefault),
					Color = GetRepresentativeOrDefault(topBorderColor, count, topBorderColorDefault),
					HasColor = GetRepresentativeOrDefault(topBorderHasColor, count, topBorderHasColorDefault),
					HasAutoColor = GetRepresentativeOrDefault(topBorderHasAutoColor, count, topBorderHasAutoColorDefault),
					Shadow = GetRepresentativeOrDefault(topBorderShadow, count, topBorderShadowDefault),
					Frame = GetRepresentativeOrDefault(topBorderFrame, count, topBorderFrameDefault),
					ArtStyle = GetRepresentativeOrDefault(topBorderArtStyle, count, topBorderArtStyleDefault),
					ArtWidth = GetRepresentativeOrDefault(topBorderArtWidth, count, topBorderArtWidthDefault)
				},
				DefaultBottomBorder = new SingleBorderVisual()
				{
					Type = GetRepresentativeOrDefault(bottomBorderLine, count, bottomBorderLineDefault),
					Space = GetRepresentativeOrDefault(bottomBorderSpace, count, bottomBorderSpaceDefault),
					Width = GetRepresentativeOrDefault(bottomBorderWidth, count, bottomBorderWidthDefault),
					Color = GetRepresentativeOrDefault(bottomBorderColor, count, bottomBorderColorDefault),
					HasColor = GetRepresentativeOrDefault(bottomBorderHasColor, count, bottomBorderHasColorDefault),
					HasAutoColor = GetRepresentativeOrDefault(
					bottomBorderHasAutoColor, count, bottomBorderHasAutoColorDefault),
					Shadow = GetRepresentativeOrDefault(bottomBorderShadow, count, bottomBorderShadowDefault),
					Frame = GetRepresentativeOrDefault(bottomBorderFrame, count, bottomBorderFrameDefault),
					ArtStyle = GetRepresentativeOrDefault(bottomBorderArtStyle, count, bottomBorderArtStyleDefault),
					ArtWidth = GetRepresentativeOrDefault(bottomBorderArtWidth, count, bottomBorderArtWidthDefault)
				},
				Borders = new MultipleBordersVisual()
				{
					Left = boxBorder.Count > 2 ? new List<SingleBorderVisual>(boxBorder.Keys)[2] : defaultBorder,
					Right = boxBorder.Count > 3 ? new List<SingleBorderVisual>(boxBorder.Keys)[3] : defaultBorder,
					Top = boxBorder.Count > 0 ? new List<SingleBorderVisual>(boxBorder.Keys)[0] : defaultBorder,
					Bottom = boxBorder.Count > 1 ? new List<SingleBorderVisual>(boxBorder.Keys)[1] : defaultBorder,
					Horizontal = boxBorder.Count == 2 ?
						(boxBorder.Values.ElementAt(0) > boxBorder.Values.ElementAt(1) ?
						new List<SingleBorderVisual>(boxBorder.Keys)[0] :
						new List<SingleBorderVisual>(boxBorder.Keys)[1]) : defaultBorder,
					Vertical = boxBorder.Count > 2 ? new List<SingleBorderVisual>(boxBorder.Keys)[2] : defaultBorder,
					Frame = boxBorder.Count > 3 ? new List<SingleBorderVisual>(boxBorder.Keys)[3] : defaultBorder
				},
				FirstChar = new FirstCharInfo()
				{
					Position = GetRepresentativeOrDefault(firstCharPos, count, firstCharPosDefault),
					Size = GetRepresentativeOrDefault(firstCharSize, count, firstCharSizeDefault),
					Type = GetRepresentativeOrDefault(firstCharType, count, firstCharTypeDefault),
					FontName = GetRepresentativeOrDefault(firstCharFontName, count, firstCharFontNameDefault),
					Lines = GetRepresentativeOrDefault(firstCharLines, count, firstCharLinesDefault),
					Distance = GetRepresentativeOrDefault(firstCharDistance, count, firstCharDistanceDefault),
					Indent = GetRepresentativeOrDefault(firstCharIndent, count, firstCharIndentDefault),
					WordIndex = GetRepresentativeOrDefault(firstCharWordIndex, count, firstCharWordIndexDefault),
					WordCount = GetRepresentativeOrDefault(firstCharWordCount, count, firstCharWordCountDefault)
				},
				Shaded = shaded.Count > 0 ? shaded.Keys.ElementAt(0) : shadedDefault
			};
		}

		/// <summary>
		/// Applies the same reduction to fourteen character properties of a group of text visuals.
		/// A property is kept only where all text visuals agree, otherwise the first one's value is
		/// used. An empty group gives a blank TextVisual.
		/// </summary>
		private static TextVisual CreateRepresentativeTextVisual(IEnumerable<TextVisual> texts)
		{
			if (texts.Count() <= 0)
			{
				return new TextVisual(null, null, null, new Rgba());
			}

			// count is the threshold that a tally must reach for its value to be kept.
			int count = texts.Count();

			Dictionary<string, int> eastAsianFontName = new Dictionary<string, int>();
			Dictionary<string, int> latinFontName = new Dictionary<string, int>();
			Dictionary<Rgba, int> foregroundColor = new Dictionary<Rgba, int>();
			Dictionary<Rgba, int> backgroundColor = new Dictionary<Rgba, int>();
			Dictionary<bool, int> isBackgroundChanged = new Dictionary<bool, int>();
			Dictionary<bool, int> kerning = new Dictionary<bool, int>();
			Dictionary<float, int> kerningFontSize = new Dictionary<float, int>();
			Dictionary<bool, int> areAllCharactersBold = new Dictionary<bool, int>();
			Dictionary<bool, int> areAllCharactersItalic = new Dictionary<bool, int>();
			Dictionary<bool, int> areAllCharactersStrikeout = new Dictionary<bool, int>();
			Dictionary<bool, int> areAllCharactersStrokeOut = new Dictionary<bool, int>();
			Dictionary<UnderlineStyle, int> underlineStyle = new Dictionary<UnderlineStyle, int>();
			Dictionary<float, int> fontSize = new Dictionary<float, int>();
			Dictionary<float, int> fontScale = new Dictionary<float, int>();

			string eastAsianFontNameDefault = texts.ElementAtOrDefault(0).EastAsianFontName;
			string latinFontNameDefault = texts.ElementAtOrDefault(0).LatinFontName;
			Rgba foregroundColorDefault = texts.ElementAtOrDefault(0).ForegroundColor;
			Rgba backgroundColorDefault = texts.ElementAtOrDefault(0).BackgroundColor;
			bool isBackgroundChangedDefault = texts.ElementAtOrDefault(0).IsBackgroundChanged;
			bool kerningDefault = texts.ElementAtOrDefault(0).Kerning;
			float kerningFontSizeDefault = texts.ElementAtOrDefault(0).KerningFontSize;
			bool areAllCharactersBoldDefault = texts.ElementAtOrDefault(0).AreAllCharactersBold;
			bool areAllCharactersItalicDefault = texts.ElementAtOrDefault(0).AreAllCharactersItalic;
			bool areAllCharactersStrikeoutDefault = texts.ElementAtOrDefault(0).AreAllCharactersStrikeout;
			bool areAllCharactersStrokeOutDefault = texts.ElementAtOrDefault(0).AreAllCharactersStrokeOut;
			UnderlineStyle underlineStyleDefault = texts.ElementAtOrDefault(0).UnderlineStyle;
			float fontSizeDefault = texts.ElementAtOrDefault(0).FontSize;
			float fontScaleDefault = texts.ElementAtOrDefault(0).FontScale;

			foreach (var text in texts)
			{
				eastAsianFontName.Add(text.EastAsianFontName);
				latinFontName.Add(text.LatinFontName);
				foregroundColor.Add(text.ForegroundColor);
				backgroundColor.Add(text.BackgroundColor);
				isBackgroundChanged.Add(text.IsBackgroundChanged);
				kerning.Add(text.Kerning);
				kerningFontSize.Add(text.KerningFontSize);
				areAllCharactersBold.Add(text.AreAllCharactersBold);
				areAllCharactersItalic.Add(text.AreAllCharactersItalic);
				areAllCharactersStrikeout.Add(text.AreAllCharactersStrikeout);
				areAllCharactersStrokeOut.Add(text.AreAllCharactersStrokeOut);
				underlineStyle.Add(text.UnderlineStyle);
				fontSize.Add(text.FontSize);
				fontScale.Add(text.FontScale);
			}

			return new TextVisual(
				null,
				null,
				null,
				new Rgba())
			{
				EastAsianFontName = GetRepresentativeOrDefault(eastAsianFontName, count, eastAsianFontNameDefault),
				LatinFontName = GetRepresentativeOrDefault(latinFontName, count, latinFontNameDefault),
				ForegroundColor = GetRepresentativeOrDefault(foregroundColor, count, foregroundColorDefault),
				BackgroundColor = GetRepresentativeOrDefault(backgroundColor, count, backgroundColorDefault),
				IsBackgroundChanged = GetRepresentativeOrDefault(isBackgroundChanged, count, isBackgroundChangedDefault),
				Kerning = GetRepresentativeOrDefault(kerning, count, kerningDefault),
				KerningFontSize = GetRepresentativeOrDefault(kerningFontSize, count, kerningFontSizeDefault),
				AreAllCharactersBold = GetRepresentativeOrDefault(areAllCharactersBold, count, areAllCharactersBoldDefault),
				AreAllCharactersItalic = GetRepresentativeOrDefault(
				areAllCharactersItalic, count, areAllCharactersItalicDefault),
				AreAllCharactersStrikeout = GetRepresentativeOrDefault(
				areAllCharactersStrikeout, count, areAllCharactersStrikeoutDefault),
				AreAllCharactersStrokeOut = GetRepresentativeOrDefault(
				areAllCharactersStrokeOut, count, areAllCharactersStrokeOutDefault),
				UnderlineStyle = GetRepresentativeOrDefault(underlineStyle, count, underlineStyleDefault),
				FontSize = GetRepresentativeOrDefault(fontSize, count, fontSizeDefault),
				FontScale = GetRepresentativeOrDefault(fontScale, count, fontScaleDefault)
			};
		}

		/// <summary>
		/// Returns the key whose tally equals totalCount, that is, the value every item shared. Any
		/// split returns defaultValue. For example, Body_Left values 10, 10, 12 give a top tally of
		/// 2, below count 3, so the default is returned, while 10, 10, 10 give 3 and return 10. A
		/// null key also yields the default.
		/// </summary>
		private static T GetRepresentativeOrDefault<T>(IDictionary<T, int> counter, int totalCount, T defaultValue)
		{
			// counter must hold at least one entry, because Max over an empty sequence of int
			// throws InvalidOperationException.
			var maxItemCount = counter.Values.Max();
			if (maxItemCount < totalCount)
			{
				return defaultValue;
			}
			// Among keys with the top tally, the first in enumeration order is taken.
			var item = counter.FirstOrDefault(c => (c.Value == maxItemCount)).Key;
			return item != null ? item : defaultValue;
		}

		private static LineSpacingRule ConvertLineSpacingRule(RalsaLin.Office.External.Fixed.Structure.LineSpaceType lineSpaceType)
		{
			// Zenkaku and Hankaku both map to a multiple rule, and Pixel and Ichigyobadori both to
			// an at-least rule.
			switch (lineSpaceType)
			{
				case External.Fixed.Structure.LineSpaceType.Zenkaku:
					return LineSpacingRule.Multiple;

				case External.Fixed.Structure.LineSpaceType.Hankaku:
					return LineSpacingRule.Multiple;

				case External.Fixed.Structure.LineSpaceType.Pixel:
					return LineSpacingRule.AtLeast;

				case External.Fixed.Structure.LineSpaceType.Ichigyobadori:
					return LineSpacingRule.AtLeast;
			}
			// Any type not listed above gets Default.
			return LineSpacingRule.Default;
		}

		private static HorizontalAlignment ConvertHorizontalAlignment(RalsaLin.Office.External.Fixed.Structure.Align align)
		{
			switch (align)
			{
				case RalsaLin.Office.External.Fixed.Structure.Align.Left:
					return HorizontalAlignment.Left;

				case RalsaLin.Office.External.Fixed.Structure.Align.Right:
					return HorizontalAlignment.Right;

				case RalsaLin.Office.External.Fixed.Structure.Align.Center:
					return HorizontalAlignment.Center;

				case RalsaLin.Office.External.Fixed.Structure.Align.Distribute:
					return HorizontalAlignment.Distributed;

				// Justified maps to Left here, and SetParagraphFormat adds JustifiedStyle.Stretch
				// for it. Unlisted values also give Left.
				case RalsaLin.Office.External.Fixed.Structure.Align.Justified:
					return HorizontalAlignment.Left;

				default:
					break;
			}
			return HorizontalAlignment.Left;
		}

		/// <summary>
		/// Reuses the horizontal Align values for vertical cell alignment: Left means top, Right
		/// means bottom and Center means center. Anything else gives top.
		/// </summary>
		private static VerticalAlignment ConvertVerticalAlignment(RalsaLin.Office.External.Fixed.Structure.Align align)
		{
			switch (align)
			{
				case RalsaLin.Office.External.Fixed.Structure.Align.Left:
					return VerticalAlignment.Top;

				case RalsaLin.Office.External.Fixed.Structure.Align.Right:
					return VerticalAlignment.Bottom;

				case RalsaLin.Office.External.Fixed.Structure.Align.Center:
					return VerticalAlignment.Center;

				default:
					break;
			}
			return VerticalAlignment.Top;
		}

		private static SingleBorderType ConvertSingleBorderType(External.Fixed.Structure.SingleBorderType borderType)
		{
			// A plain numeric cast, which holds only while the external and document enums keep
			// matching underlying values.
			return (SingleBorderType)borderType;
		}

		private static BorderStyle ConvertBorderStyle(External.Fixed.Structure.BorderStyle borderStyle)
		{
			// Same numeric cast rule as ConvertSingleBorderType.
			return (BorderStyle)borderStyle;
		}
	}
}
