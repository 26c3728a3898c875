/*
 * Turns a collection of fixed-layout pages into a list of sections, one section per page. For each
 * page, BuildContent sorts drawings into text runs, rectangles and images, and flips every
 * vertical position against the page height. BuildLines then groups the text runs into lines with
 * a vertical band test in millimetres, and ConvertRectanglesToSeparators turns rectangles into
 * border lines. Both go to BuildParagraphsAndTables, which yields tables, then lines, separators
 * and paragraphs. Images are added to the page contents before everything else.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using External.Fixed.Content;
using System.Globalization;
using System.Runtime.CompilerServices;

namespace External.Fixed.StructureRecognition
{
	// 座標関係の用語は以下の通り。
	//
	// m: 値の単位をmmに変換したもの。
	// l: 直線の始点か終点の座標。
	// p: 点の座標。
	// r: 矩形の左上の座標。

	internal static class StructureBuilder
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static VisualCollection<SectionVisual> Build(FixedPageCollection fixedPages)
		{
			VisualCollection<SectionVisual> sections = new VisualCollection<SectionVisual>();
			foreach (FixedPage fixedPage in fixedPages)
			{
				PageVisual page = BuildPage(fixedPage);
				if (page == null)
					continue;

				// Each page is wrapped in a section of its own. AddSection throws on an empty
				// section, and a section holding one page passes that check.
				AddSection(sections, new SectionVisual { page });
			}

			return sections;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static PageVisual BuildPage(FixedPage fixedPage)
		{
			PageVisual page = new PageVisual
			{
				Left = fixedPage.Left,
				Top = fixedPage.Top,
				Width = fixedPage.Width,
				Height = fixedPage.Height,
				BleedBox = fixedPage.BleedBox,
				ContentBox = fixedPage.ContentBox,
				Backgrounds = new VisualCollection<Visual>(fixedPage.Backgrounds),
				Watermarks = new VisualCollection<Visual>(fixedPage.Watermarks)
			};

			List<TextVisual> texts = new List<TextVisual>();
			List<RectangleVisual> rectangles = new List<RectangleVisual>();
			List<ImageVisual> images = new List<ImageVisual>();
			// The three lists are filled in place. The page height is passed so that each Top
			// becomes the height minus the drawing's top: a height of 800 and a top of 100 give
			// 700.
			BuildContent(fixedPage.Contents, fixedPage.Height, texts, rectangles, images);

			// BuildLines is an iterator, so no grouping happens here. It runs when the List is
			// built below, after texts has been filled.
			IEnumerable<LineVisual> lines = BuildLines(texts);
			foreach (ImageVisual image in images)
			{
				page.Contents.Add(image);
			}

			// This is also an iterator. Each enumeration inside BuildParagraphsAndTables runs the
			// conversion again and yields new BorderLineVisual objects.
			IEnumerable<BorderLineVisual> separators = ConvertRectanglesToSeparators(rectangles);
			// The lines are copied into a List because BuildParagraphsAndTables walks them twice:
			// once through TableBuilder.Build and again when it yields the remaining lines.
			foreach (Visual visual in BuildParagraphsAndTables(new List<LineVisual>(lines), page, separators))
			{
				page.Contents.Add(visual);
			}

            return page;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void BuildContent(IEnumerable<ContentDrawing> drawings, double height, List<TextVisual> texts, List<RectangleVisual> rectangles, List<ImageVisual> images)
		{
			foreach (ContentDrawing drawing in drawings)
			{
				if (drawing is ContentText)
				{
					ContentText ct = (ContentText)drawing;
					string text = ct.Text;
					foreach (ContentGlyphRun cgr in ct.GlyphRuns)
					{
						// MaxValue marks "not set yet", so left and top come from the first glyph
						// whose IsString is false. If no such glyph exists, both fall back to 0
						// below.
						double middleLeft = double.MaxValue;
						double middleTop = double.MaxValue;
						double middleWidth = 0;
						double middleHeight = 0;
						double middleAscender=0;
						double middleCapHeight=0;
						double middleUnderlinePosition=0;
						double middleUnderlineThickness = 0;
						double middleDesiredAdvanceWidth = 0;
						CultureInfo cultureInfo = null;

						for (int i = 0; i < cgr.Glyphs.Count; i++)
						{
							var glyph = cgr.Glyphs[i];
							
							if (glyph.IsString == false)
							{
								if (middleLeft == double.MaxValue)
								{
									// The left side bearing is subtracted, so the run starts at
									// the glyph's ink origin rather than its drawn position.
									middleLeft = glyph.Left - cgr.LeftSideBearings[i];
								}
								if (middleTop == double.MaxValue)
								{
									middleTop = glyph.Top;
								}
								// The language is overwritten on each non-string glyph, so the
								// last one wins.
								cultureInfo = glyph.Language;
							}
							if (glyph.IsString && !char.IsControl(glyph.Char))
							{
								// Width is the sum of each printable glyph's left bearing, width
								// and right bearing. For example, widths 5 and 6 with left
								// bearings of 1 and right bearings of 0 give 13. Every other
								// metric keeps the run's maximum.
								middleWidth += cgr.LeftSideBearings[i] + cgr.Widths[i] + cgr.RightSideBearings[i];
								middleHeight = Math.Max(middleHeight, cgr.Heights[i]);

								middleAscender = Math.Max(middleAscender, glyph.Ascender);

								middleCapHeight = Math.Max(middleCapHeight, glyph.CapHeight);

								middleUnderlinePosition = Math.Max(middleUnderlinePosition, glyph.UnderlinePosition);

								middleUnderlineThickness = Math.Max(middleUnderlineThickness, glyph.UnderlineThickness);

								middleDesiredAdvanceWidth = Math.Max(middleDesiredAdvanceWidth, glyph.DesiredAdvanceWidth);
							}
						}

						if (double.MaxValue == middleLeft)
						{
							middleLeft = 0;
						}
						if (double.MaxValue == middleTop)
						{
							middleTop = 0;
						}

						TextVisual tv = new TextVisual();
						tv.Left = middleLeft;
						tv.Top = height - middleTop;
						tv.Width = middleWidth;
						tv.Height = middleHeight;
						tv.Language = cultureInfo;
						tv.Ascender = middleAscender;
						tv.CapHeight = middleCapHeight;
						// The stored underline position is the negated maximum, so it is negative
						// whenever any glyph reported a positive value.
						tv.UnderlinePosition = -middleUnderlinePosition;
						tv.UnderlineThickness = middleUnderlineThickness;
						tv.DesiredAdvanceWidth = middleDesiredAdvanceWidth;

						tv.Text = cgr.Characters;
						tv.Foreground = ct.FillBrush;
						tv.Drawing = drawing;
						texts.Add(tv);
					}
				}
				else if (drawing is ContentRectangle)
				{
					ContentRectangle cr = (ContentRectangle)drawing;
					// Two kinds of rectangle are dropped: any rectangle with zero stroke
					// thickness, even if it is filled, and any rectangle with neither a stroke nor
					// a fill.
					if ((cr.StrokeThickness == 0d) || (cr.Stroke == null && cr.Fill == null))
						continue;

					RectangleVisual rv = new RectangleVisual();
					rv.Left = cr.Left;
					rv.Top = height - cr.Top;
					rv.Width = cr.Width;
					rv.Height = cr.Height;
					rv.Fill = cr.Fill;
					rv.Stroke = cr.Stroke;
					rv.StrokeThickness = cr.StrokeThickness;
					rv.Drawing = drawing;
					rectangles.Add(rv);
				}
				else if (drawing is ContentImage)
				{
					ContentImage ci = (ContentImage)drawing;
					bool exist = false;
					// Images are deduplicated by Source using the == operator. Only the first
					// drawing of a given source becomes an ImageVisual; later ones are skipped.
					foreach (ImageVisual image in images)
					{
						if (image.Source == ci.Source)
						{
							exist = true;
							break;
						}
					}

					if (exist == true)
						continue;

					ImageVisual iv = new ImageVisual();
					iv.Left = ci.Left;
					iv.Top = height - ci.Top;
					iv.Width = ci.Width;
					iv.Height = ci.Height;
					iv.Source = ci.Source;
					iv.Drawing = drawing;
					images.Add(iv);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static IEnumerable<LineVisual> BuildLines(IEnumerable<TextVisual> texts)
		{
			LineVisual line = new LineVisual();
			double middleTop = 0;
			double middleHeight = 0;
			// Runs are visited from the largest flipped Top down, and left to right within equal
			// Tops, so neighbouring runs of one line arrive together.
			foreach (TextVisual text in texts.OrderByDescending(o => o.Top).ThenBy(o => o.Left))
			{
				// A run whose top converts to NaN is left out of every line.
				if (double.IsNaN(UnitConverter.ToMillimeter(text.Top)))
				{
					continue;
				}

				double top = UnitConverter.ToMillimeter(text.Top);
				double height = UnitConverter.ToMillimeter(text.Height);
				top += (height * text.CompositeTransform.ScaleY) - (text.CapHeight - text.UnderlinePosition) * text.CompositeTransform.ScaleY;

				// 現在の文字と、一行前の文字を比較して、一行前の文字に現在の文字が含まれていなければ行に当たる。
				if (middleTop - 1d > UnitConverter.ToMillimeter(text.Bottom) ||  UnitConverter.ToMillimeter(text.Bottom) > middleTop + middleHeight + 1d)
				{
					// A run starts a new line when its bottom in millimetres falls outside the
					// band from middleTop - 1 to middleTop + middleHeight + 1. With middleTop 50
					// and middleHeight 4, a bottom of 53 joins the current line and 56 starts a
					// new one. Before the first reset the band is -1 to 1.
					if (line.Count > 0)
					{
						yield return line;
						line = new LineVisual();
					}

					// The raw top is converted to millimetres here and shifted once below. Keep this in
					// step with the comparison above, because both sides must use the same units
					// for the band test to hold.
					middleTop = UnitConverter.ToMillimeter(text.Top);
					// The band's height is fixed by the first run of each line; later runs that
					// fit the band do not widen it.
					middleHeight = UnitConverter.ToMillimeter(text.Height);

					// ベースラインにCapの位置を合わせる。
					middleTop += (middleHeight * text.CompositeTransform.ScaleY) - (text.CapHeight - text.UnderlinePosition) * text.CompositeTransform.ScaleY;
				}
				// The run is added whether or not a new line was opened, so each non-NaN run lands
				// in exactly one line.
				line.Add(text);
			}

			// The last line is still open after the loop and is emitted here.
			if (line.Count > 0)
				yield return line;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static IEnumerable<Visual> BuildParagraphsAndTables(List<LineVisual> lines, PageVisual page, IEnumerable<BorderLineVisual> separators)
		{
			List<TableVisual> tables = new List<TableVisual>();
			// Each TableBuilder returned for these lines and separators is converted into a
			// TableVisual, with 1d as the third argument.
			foreach (TableBuilder tableBuilder in TableBuilder.Build(lines, separators, 1d))
			{
				TableBuilder currentTableBuilder = tableBuilder;
				TableVisual currentTable = new TableVisual
				{
					Columns=currentTableBuilder.Columns,
					LeftOffset = currentTableBuilder.LeftOffset,
					Top = currentTableBuilder.Top,
					Width = currentTableBuilder.Width,
					Height = currentTableBuilder.Height,
					Bounds = currentTableBuilder.Bounds,
					DiagonalLines = currentTableBuilder.DiagonalLines,
					UnrecognizedLines = currentTableBuilder.UnrecognizedLines,
					SourceLines = currentTableBuilder.SourceLines,
					LineWidth = currentTableBuilder.LineWidth,
				};

				// BeginUpdate and EndUpdate are paired around the adds for both rows and columns,
				// so that each collection takes its children in one batch.
				currentTable.Rows.BeginUpdate();
				for (int i = 0; i < currentTableBuilder.
					Rows.Count; i++)
				{
					TableRowBuilder rowBuilder = currentTableBuilder.Rows[i];
					TableRowVisual row = new TableRowVisual
					{
						Top = rowBuilder.Top,
						BorderBottom = rowBuilder.BorderBottom,
						BorderLeft = rowBuilder.BorderLeft,
						BorderRight = rowBuilder.BorderRight,
						BorderTop = rowBuilder.BorderTop,
						UseRulesAbove = rowBuilder.UseRulesAbove,
						UseRulesBelow = rowBuilder.UseRulesBelow,
						Height = rowBuilder.Height,
					};

					row.Columns.BeginUpdate();
					for (int j = 0; j < rowBuilder.Columns.Count; j++)
					{
						TableColumnBuilder columnBuilder = rowBuilder.Columns[j];
						TableColumnVisual column = new TableColumnVisual
						{
							ColumnSpan = columnBuilder.ColumnSpan,
							RowSpan = columnBuilder.RowSpan,
						};

						// A cell's contents are the same LineVisual objects that TableBuilder
						// assigned to that column.
						foreach (LineVisual line in columnBuilder.Lines)
						{
							column.Contents.Add(line);
						}

						row.Columns.Add(column);
					}
					row.Columns.EndUpdate();
					currentTable.Rows.Add(row);
				}
				currentTable.Rows.EndUpdate();

				tables.Add(currentTable);
				// Tables are yielded as they are built and also kept in the list. Because this is
				// an iterator, GetRemainingSegmentLines runs only after the caller has taken every
				// table.
				yield return currentTable;
			}

			List<SegmentLineVisual> segments = TableBuilder.GetRemainingSegmentLines(tables);
			// Each entry still in lines at this point is yielded, and its segments are added to
			// those left over from the tables.
			foreach (LineVisual line in lines)
			{
				yield return line;
				segments.AddRange(SegmentLineVisual.Build(line));
			}

			foreach (BorderLineVisual separator in separators)
			{
				yield return separator;
			}

			// Paragraphs come last and are built from every collected segment, measured against
			// the page.
			foreach (var paragraph in ParagraphVisual.Build(TextVisual.Build(segments, page)))
			{
				yield return paragraph;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static IEnumerable<BorderLineVisual> ConvertRectanglesToSeparators(IEnumerable<RectangleVisual> rectangles)
		{
			// At most one horizontal rule is used. When none is found, only the loop over all
			// rectangles below produces output.
			RectangleVisual hr = RectangleVisual.FindHorizontalRule(rectangles);
			if (hr != null)
			{
				// Half the width and half the height, in millimetres. The rule becomes a line
				// through the rectangle's vertical centre, spanning its full width.
				double mx = UnitConverter.ToMillimeter(hr.Width) / 2;
				double my = UnitConverter.ToMillimeter(hr.Height) / 2;
				// The rule becomes a line through the rectangle's vertical centre. A top of 20 mm
				// and a height of 2 mm give Y1 = Y2 = 21 mm, with X1 and X2 at the left and right
				// edges.
				double mt = UnitConverter.ToMillimeter(hr.Top) + my;

				BorderLineVisual line = new BorderLineVisual
				{
					X1 = UnitConverter.ToMillimeter(hr.Left),
					Y1 = mt,
					X2 = UnitConverter.ToMillimeter(hr.Left + hr.Width),
					Y2 = mt,
					Width = null,
					Height = UnitConverter.ToMillimeter(hr.Height),
					StrokeThickness = 1d,
					Color = null,
				};

				// Vertical rules are chosen relative to the horizontal line, and each one becomes
				// a line along its left edge from top to bottom.
				foreach (RectangleVisual r in RectangleVisual.FindVerticalRules(rectangles, line))
				{
					BorderLineVisual separator = new BorderLineVisual
					{
						X1 = UnitConverter.ToMillimeter(r.Left),
						Y1 = UnitConverter.ToMillimeter(r.Top),
						X2 = UnitConverter.ToMillimeter(r.Left),
						Y2 = UnitConverter.ToMillimeter(r.Top + r.Height),
						Width = UnitConverter.ToMillimeter(r.Width),
						Height = null,
						StrokeThickness = 1d,
						Color = null,
					};

					// The same tolerance of 17 units, converted to millimetres, is used on both
					// axes.
					double dx = UnitConverter.ToMillimeter(17d);
					mt = Math.Min(mt, line.Y1);
					if (line.X1 - dx <= separator.X1 && separator.X1 < line.X1 + dx)
					{
						if (mt - UnitConverter.ToMillimeter(17d) <= separator.Y1 && separator.Y1 < mt + UnitConverter.ToMillimeter(17d))
						{
							// When a vertical rule starts within the tolerance of the rule's left
							// end and centre line, that vertical rule is skipped and the remaining
							// ones are still processed.
							continue;
						}
					}
					// A vertical rule is yielded unless its start lies within the tolerance of
					// both the line's left end and its centre height.
					yield return separator;
				}

				if (line != null)
				{
					yield return line;
				}
			}

			// Convert rectangles to an easier to process vertical rule.
			foreach (RectangleVisual r in rectangles)
			{
				// Only rectangles at least as tall as they are wide are emitted here. They keep
				// Width and Height but have no X2 or Y2 set.
				if (r.Width > r.Height)
					continue;

				BorderLineVisual separator = new BorderLineVisual
				{
					X1 = UnitConverter.ToMillimeter(r.Left),
					Y1 = UnitConverter.ToMillimeter(r.Top),
					Width = UnitConverter.ToMillimeter(r.Right - r.Left),
					Height = UnitConverter.ToMillimeter(r.Bottom - r.Top)
				};

				yield return separator;
			}
		}

		#region AddSection

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void AddSection(VisualCollection<SectionVisual> sections, SectionVisual section)
		{
			// A null collection, a null section or a section with no pages raises a plain
			// Exception instead of being added.
			if ((section == null) || (section.Count == 0) || (sections == null))
			{
				Exception e = new Exception("Failed to add SectionVisual to specified SectionVisualCollection. Please send this log.");
				throw e;
			}

			sections.Add(section);
		}

		#endregion

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static void TraceLine(LineVisual l)
		{
		}
	}
}
