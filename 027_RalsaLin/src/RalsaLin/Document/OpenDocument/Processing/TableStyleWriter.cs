/*
 * Writes table, row, column and cell style elements. Each public WriteStyle* entry looks up a
 * context dictionary keyed by the format, column or cell object. If the key is already there, it
 * returns false and writes nothing; otherwise it stores the mapped style name before writing, so
 * each key is written at most once per context. The private overloads wrap the matching properties
 * writer in DocumentStyleWriter.WriteStyle, which supplies the enclosing style element. The public
 * Write*Properties(writer, context) overloads write fixed default property sets.
 */
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Document.OpenDocument.Processing
{
	internal static class TableStyleWriter
	{
		/// <summary>
		/// Shared path for named and table-derived table styles. attributeAction, when given, goes
		/// to WriteStyle next to the properties callback. A totalWidth of zero means no absolute
		/// width is written for a percentage table.
		/// </summary>
		private static void WriteStyleTable(
				OdtXmlTextWriter writer,
				OdtWriterContext context,
				string styleName,
				string parentStyleName,
				TableFormat tableFormat,
				TableFormat parentTableFormat,
				double totalWidth,
				Action attributeAction = null)
		{
			DocumentStyleWriter.WriteStyle(writer, context, styleName, parentStyleName, "table", () =>
			{
				WriteTableProperties(writer, tableFormat, parentTableFormat, totalWidth);
			},
			attributeAction);
		}

		private static void WriteTableProperties(OdtXmlTextWriter writer, TableFormat format, TableFormat parentFormat, double totalWidth)
		{
			writer.StartElement("style:table-properties");
			// Values are written through an OdtCheckedWriter built from this format's provider and
			// the parent's; the parent may be null.
			var writerHelper = new OdtCheckedWriter<TableFormatData>(writer, format.provider, parentFormat?.provider);

			// A point width is written as style:width and a percentage width as style:rel-width.
			// An automatic width writes neither.
			switch (format.PreferredWidth.Unit)
			{
				case TableWidthUnit.Point:
					writerHelper.WriteStruct(x => x.PreferredWidth, x => x.Value.ToText(x.Unit), "style:width");
					break;

				case TableWidthUnit.Percentage:
					if (totalWidth != 0)
					{
						// totalWidth is the sum of the column widths. For example, columns of 100
						// and 200 send 300 through ToInchText.
						writer.WithAttribute("style:width", totalWidth.ToInchText(LengthUnit.Point));
					}
					writerHelper.WriteStruct(x => x.PreferredWidth, x => x.Value.ToText(x.Unit), "style:rel-width");
					break;

				case TableWidthUnit.Auto:
					// Ignored for automatic width tables.
					break;
			}

			// With no shading, Shading?.Color is null.
			writerHelper.WriteStruct(x => x.Shading?.Color, x => x.FromColor(), "fo:background-color");
			writerHelper.WriteStruct(x => x.Alignment, x => x.FromHorizontalAlignment(), "table:align");
			writerHelper.WriteStruct(x => x.IndentFromLeft, x => x.ToInchText(LengthUnit.Point), "fo:margin-left");
			// A right-to-left table maps to "rl-tb", any other to "lr-tb".
			writerHelper.WriteStruct(x => x.RightToLeft, x => x ? "rl-tb" : "lr-tb",
				"style:writing-mode");
			writer.EndElement();
		}

		/// <summary>
		/// Named styles pass a total width of 0, so a percentage table gets only style:rel-width.
		/// The base style, if any, supplies both the parent name and the parent format.
		/// </summary>
		public static void WriteStyleTable(
				OdtXmlTextWriter writer,
				OdtWriterContext context,
				TableStyle style)
		{
			WriteStyleTable(writer, context, style.Name, style.BaseStyle?.Name, style.TableFormat, style.BaseStyle?.TableFormat, 0);
		}

		/// <summary>
		/// Keyed by the TableFormat instance, so tables that share one format object also share the
		/// style written for the first of them.
		/// </summary>
		public static bool WriteStyleTable(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Table table)
		{
			var tableFormat = table.TableFormat;
			if (context.TableFormatStyleNames.ContainsKey(tableFormat))
			{
				// Already written.
				return false;
			}

			// The name is stored before writing, so the check above catches every later call.
			context.TableFormatStyleNames[tableFormat] = context.GetMappedStyleName(styleName);

			// Sum of the column widths; used only when the table width is a percentage.
			var totalWidth = table.Columns.Sum(x => x.PreferredWidth);
			Action attributeAction = null;
			// If the table is the first block of its section, or the section has no blocks, the
			// style also names the section's master page. That way the section's page layout
			// starts at this table.
			if (table.Section.Blocks.Count == 0 || table.Section.Blocks.FirstOrDefault() == table)
			{
				// Null if the page setup has no stored style name.
				var masterPageName = context.PageSetupStyleNames.GetValueOrDefault(table.Section.PageSetup);
				attributeAction = () => writer.WithAttribute("style:master-page-name", masterPageName);
			}
			// The table format's style, if any, gives both the parent name and the parent format.
			WriteStyleTable(writer, context, styleName, tableFormat?.Style?.Name, tableFormat, tableFormat?.Style?.TableFormat, totalWidth, attributeAction);

			return true;
		}

		/// <summary>
		/// Fixed defaults: zero left margin, collapsed borders, left-to-right writing, left
		/// alignment.
		/// </summary>
		public static void WriteTableProperties(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer
				.StartElement("style:table-properties")
					.WithAttribute("fo:margin-left", "0in")
					.WithAttribute("table:border-model", "collapsing")
					.WithAttribute("style:writing-mode", "lr-tb")
					.WithAttribute("table:align", "left")
				.EndElement();
		}

		private static void WriteStyleTableRow(
				OdtXmlTextWriter writer,
				OdtWriterContext context,
				string styleName,
				string parentStyleName,
				TableRowFormat tableRowFormat,
				TableRowFormat parentTableRowFormat)
		{
			DocumentStyleWriter.WriteStyle(writer, context, styleName, parentStyleName, "table-row", () =>
			{
				WriteTableRowProperties(writer, tableRowFormat, parentTableRowFormat);
			});
		}

		private static void WriteTableRowProperties(OdtXmlTextWriter writer, TableRowFormat format, TableRowFormat parentFormat)
		{
			writer.StartElement("style:table-row-properties");

			// A row that may not split across pages gets fo:keep-together "always".
			if (!format.AllowBreakAcrossPages)
			{
				// Intentionally not using fo:keep-with-next.
				// https://web.archive.org/web/20230123031627/https://docs.oasis-open.org/office/OpenDocument/v1.3/os/part3-schema/OpenDocument-v1.3-os-part3-schema.html#__RefHeading__1417296_253892949
				writer.WithAttribute("fo:keep-together", "always");
			}

			var height = format.Height;
			// Height is written only when it differs from the parent's. Both callers in this class
			// pass a null parent, so any non-null height counts as different.
			if (height != parentFormat?.Height)
			{
				height = format.Height;
				// AtLeast maps to a minimum height and Exact to a fixed height. Any other rule
				// writes no height attribute.
				var attributeName = height.Rule switch
				{
					TableRowHeightRule.AtLeast => "style:min-row-height",
					TableRowHeightRule.Exact => "style:row-height",
					_ => null,
				};
				if (attributeName != null)
				{
					writer.WithAttribute(attributeName, height.Value.ToInchText(LengthUnit.Point));
				}
			}

			writer.EndElement();
		}

		/// <summary>
		/// Keyed by the row format instance; the style is written with no parent.
		/// </summary>
		public static bool WriteStyleTableRow(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, TableRowFormat tableRowFormat)
		{
			if (context.TableRowFormatStyleNames.ContainsKey(tableRowFormat))
			{
				// Already written.
				return false;
			}

			context.TableRowFormatStyleNames[tableRowFormat] = context.GetMappedStyleName(styleName);
			WriteStyleTableRow(writer, context, styleName, null, tableRowFormat, null);

			return true;
		}

		/// <summary>
		/// Fixed row defaults: zero minimum height, optimal height, and rows free to split.
		/// </summary>
		public static void WriteTableRowProperties(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer
				.StartElement("style:table-row-properties")
					.WithAttribute("style:min-row-height", "0in")
					.WithAttribute("style:use-optimal-row-height", "true")
					.WithAttribute("fo:keep-together", "auto")
				.EndElement();
		}

		private static void WriteStyleTableColumn(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, TableWidth preferredWidth, Table table)
		{
			DocumentStyleWriter.WriteStyle(writer, context, styleName, null, "table-column", () =>
			{
				WriteTableColumnProperties(writer, preferredWidth, table);
			});
		}

		/// <summary>
		/// The column width comes from the given width. Auto-width columns also need the table and,
		/// when the table has no point width, the section's page setup.
		/// </summary>
		private static void WriteTableColumnProperties(OdtXmlTextWriter writer, TableWidth preferredWidth, Table table)
		{
			writer.StartElement("style:table-column-properties");

			// See https://www.w3.org/TR/CSS2/tables.html#width-layout
			switch (preferredWidth.Unit)
			{
				// Worked example for a point table: a width of 400 over 4 columns gives 100 per
				// column.
				case TableWidthUnit.Auto:
					var tableWidth = table.TableFormat.PreferredWidth;
					var tablePreferredWidth = tableWidth.Value;
					// A table with a point width shares it equally among its columns; otherwise
					// the page-based width in the else branch is what is written.
					if (tableWidth.Unit == TableWidthUnit.Point)
					{
						// Text outside of its container in LibreOffice.
						var autoColumnWidth = tablePreferredWidth / table.ColumnCount;

						writer.WithAttribute(
							"style:column-width",
							autoColumnWidth.ToInchText(LengthUnit.Point));
					}
					else
					{
						// Only a table whose parent is a Section can use a page setup. Any other
						// parent gets a relative width of 100%.
						var section = table.Parent as Section;
						if (section != null)
						{
							var pageSetup = section.PageSetup;
							// Text width is the page width minus the left and right margins. For
							// example, 612 - 72 - 72 = 468, which over 4 columns gives 117; a
							// table at 50 percent then writes 58.5.
							var pageWidth = pageSetup.PageWidth - pageSetup.PageMargins.Left - pageSetup.PageMargins.Right;
							pageWidth /= table.ColumnCount;
							if (tableWidth.Unit == TableWidthUnit.Percentage)
							{
								pageWidth *= tablePreferredWidth / 100;
							}
							writer.WithAttribute("style:column-width", pageWidth.ToInchText(LengthUnit.Point));
						}
						else
						{
							writer.WithAttribute("style:rel-column-width", "100%");
						}
					}
					break;

				case TableWidthUnit.Point:
					writer.WithAttribute("style:column-width", preferredWidth.Value.ToInchText(LengthUnit.Point));
					break;

				case TableWidthUnit.Percentage:
					// A percentage column writes a relative width built by ToPercentageText.
					writer.WithAttribute("style:rel-column-width", preferredWidth.Value.ToPercentageText(LengthUnit.Point));
					break;
			}

			writer.EndElement();
		}

		/// <summary>
		/// Keyed by the column. The column's width is always wrapped as a point width, so only the
		/// Point case above applies.
		/// </summary>
		public static bool WriteStyleTableColumn(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, TableColumn tableColumn, Table table)
		{
			if (context.TableColumnStyleNames.ContainsKey(tableColumn))
			{
				return false;
			}

			context.TableColumnStyleNames[tableColumn] = context.GetMappedStyleName(styleName);
			WriteStyleTableColumn(writer, context, styleName, new TableWidth(tableColumn.PreferredWidth, TableWidthUnit.Point), table);

			return true;
		}

		/// <summary>
		/// Keyed by the cell. The cell's own width may be auto, point or percentage, and
		/// Parent.Parent supplies the table used for auto widths.
		/// </summary>
		public static bool WriteStyleTableColumn(
				OdtXmlTextWriter writer,
				OdtWriterContext context,
				string styleName,
				TableCell tableCell)
		{
			if (context.TableCellColumnStyleNames.ContainsKey(tableCell))
			{
				return false;
			}

			context.TableCellColumnStyleNames[tableCell] = context.GetMappedStyleName(styleName);
			var preferredWidth = tableCell.CellFormat.PreferredWidth;
			WriteStyleTableColumn(writer, context, styleName, preferredWidth, tableCell.Parent.Parent);

			return true;
		}

		/// <summary>
		/// Fixed column default: optimal column width.
		/// </summary>
		public static void WriteTableColumnProperties(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer.StartElement("style:table-column-properties")
				.WithAttribute("style:use-optimal-column-width", "true")
				.EndElement();
		}

		private static void WriteStyleTableCell(
				OdtXmlTextWriter writer,
				OdtWriterContext context,
				string styleName,
				string parentStyleName,
				TableCellFormat tableCellFormat,
				TableFormat tableFormat,
				OdtTableCellPositions pos)
		{
			DocumentStyleWriter.WriteStyle(writer, context, styleName, parentStyleName, "table-cell", () =>
			{
				WriteTableCellProperties(writer, context, tableCellFormat, tableFormat, pos);
			});
		}

		/// <summary>
		/// Background, vertical alignment, wrap and text direction are written here. Borders and
		/// padding go to BlockStyleWriter along with the table's borders and default cell padding,
		/// and pos gives the cell's position for the border attributes.
		/// </summary>
		private static void WriteTableCellProperties(OdtXmlTextWriter writer, OdtWriterContext context, TableCellFormat format, TableFormat tableFormat, OdtTableCellPositions pos)
		{
			writer.StartElement("style:table-cell-properties");
			writer.WithAttribute("fo:background-color", format.BackgroundColor.FromColor());
			writer.WithAttribute("style:vertical-align", format.VerticalAlignment.FromVerticalAlignment());
			writer.WithAttribute("fo:wrap-option", format.WrapText ? "wrap" : "no-wrap");
			// One direction value yields both the writing mode and the vertical glyph orientation.
			OdtConversionExtensions.FromTableCellTextDirection(format.TextDirection, out string writingMode, out string glyph);
			writer.WithAttribute("style:writing-mode", writingMode);
			writer.WithAttribute("style:glyph-orientation-vertical", glyph);
			BlockStyleWriter.WriteBorderAttributes(writer, context, format.Borders, tableFormat.Borders, pos);
			BlockStyleWriter.WritePaddingAttributes(writer, context, format.Padding, tableFormat.DefaultCellPadding);
			writer.EndElement();
		}

		/// <summary>
		/// Keyed by the cell format instance only. A shared format is written with the pos of the
		/// first cell that gets here, and later cells reuse that style whatever their position.
		/// </summary>
		public static bool WriteStyleTableCell(
				OdtXmlTextWriter writer,
				OdtWriterContext context,
				string styleName,
				TableCellFormat tableCellFormat,
				TableFormat tableFormat,
				OdtTableCellPositions pos)
		{
			if (context.TableCellFormatStyleNames.ContainsKey(tableCellFormat))
			{
				// Already written.
				return false;
			}

			context.TableCellFormatStyleNames[tableCellFormat] = context.GetMappedStyleName(styleName);
			WriteStyleTableCell(writer, context, styleName, null, tableCellFormat, tableFormat, pos);

			return true;
		}

		/// <summary>
		/// Fixed cell defaults: automatic glyph orientation, top alignment and wrapping.
		/// </summary>
		public static void WriteTableCellProperties(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer
				.StartElement("style:table-cell-properties")
					.WithAttribute("fo:background-color", "transparent") // Librecalc requires at least one color attribute to not hide text in adjacent row.
					.WithAttribute("style:glyph-orientation-vertical", "auto")
					.WithAttribute("style:vertical-align", "top")
					.WithAttribute("fo:wrap-option", "wrap")
				.EndElement();
		}
	}
}
