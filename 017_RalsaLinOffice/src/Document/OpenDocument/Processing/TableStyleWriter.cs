/*
 * Writes ODF style elements for tables, rows, columns and cells, plus fixed default property
 * elements for each of these families. Each public overload keyed on a model object first checks a
 * dictionary in OdtWriterContext and returns false if that object already has a style. Otherwise
 * it stores the mapped style name before writing and returns true, so one object yields one style
 * element per context. The private overloads pass the family name and a property callback to
 * DocumentStyleWriter.WriteStyle, and that callback emits the matching style:*-properties element.
 */
using System;
using System.Linq;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	internal static class TableStyleWriter
	{
		/// <summary>
		/// Emits a "table" family style whose properties come from WriteTableProperties.
		/// attributeAction is passed through to WriteStyle unchanged.
		/// </summary>
		private static void WriteStyleTable(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
			string parentStyleName, TableFormat tableFormat, TableFormat parentTableFormat,
			double totalWidth, Action attributeAction = null)
		{
			DocumentStyleWriter.WriteStyle(writer, context,
				styleName: styleName,
				parentStyleName: parentStyleName,
				family: "table",
				propertyAction: () => WriteTableProperties(writer, tableFormat, parentTableFormat, totalWidth),
				attributeAction: attributeAction);
		}

		/// <summary>
		/// Each WriteStruct call takes a selector over the format data, a converter to text and the
		/// attribute name. The checked writer gets the parent's provider, or null when there is no
		/// parent format.
		/// </summary>
		private static void WriteTableProperties(OdtXmlTextWriter writer, TableFormat format, TableFormat parentFormat,
			double totalWidth)
		{
			writer.StartElement("style:table-properties");

			var dataWriter = new OdtCheckedWriter<StyleImplementation.TableFormatData>(writer, format.provider,
				parentFormat?.provider);

			// Only Point and Percentage widths produce attributes; Auto and any other unit write
			// no width.
			switch (format.PreferredWidth.Unit)
			{
				case TableWidthUnit.Point:
					dataWriter.WriteStruct(x => x.PreferredWidth,
						x => OdtConversionExtensions.ToText(x.Value, x.Unit),
						name: "style:width");
					break;
				case TableWidthUnit.Percentage:
					// When the summed column width is non-zero, an absolute style:width goes with
					// the relative width; columns of 100 and 200 give 300. Named styles pass 0, so
					// they carry style:rel-width alone.
					if (totalWidth != 0)
					{
						writer.WithAttribute("style:width", totalWidth.ToInchText(LengthUnit.Point));
					}
					dataWriter.WriteStruct(x => x.PreferredWidth,
						x => OdtConversionExtensions.ToText(x.Value, x.Unit),
						name: "style:rel-width");
					break;
				default:
				case TableWidthUnit.Auto:
					break;
			}

			// A null Shading yields a null color here instead of throwing.
			dataWriter.WriteStruct(x => x.Shading?.Color,
				x => x.FromColor(),
				name: "fo:background-color");

			dataWriter.WriteStruct(x => x.Alignment,
				x => x.FromHorizontalAlignment(),
				name: "table:align");
			dataWriter.WriteStruct(x => x.IndentFromLeft,
				x => x.ToInchText(LengthUnit.Point),
				name: "fo:margin-left");
			dataWriter.WriteStruct(x => x.RightToLeft,
				x => x ? "rl-tb" : "lr-tb",
				name: "style:writing-mode");


			writer.EndElement();
		}


		/// <summary>
		/// Writes a named table style with its base style as parent. Unlike the per-table overload,
		/// it does no deduplication.
		/// </summary>
		public static void WriteStyleTable(OdtXmlTextWriter writer, OdtWriterContext context, TableStyle style)
		{
			WriteStyleTable(writer, context, style.Name, style.BaseStyle?.Name,
				style.TableFormat, style.BaseStyle?.TableFormat, 0);
		}

		/// <summary>
		/// Writes one style per TableFormat object and records the mapped name before the style is
		/// written.
		/// </summary>
		public static bool WriteStyleTable(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
			Table table)
		{
			var tableFormat = table.TableFormat;

			if (context.TableFormatStyleNames.ContainsKey(tableFormat))
			{
				return false;
			}

			context.TableFormatStyleNames[tableFormat] = context.GetMappedStyleName(styleName);

			var totalWidth = table.Columns.Sum(x => x.PreferredWidth);
			Action attributeAction = null;

			// When the section has no blocks or this table is its first block, the style carries
			// style:master-page-name, so the section's page setup starts at the table. The name is
			// looked up now, though the lambda runs later inside WriteStyle.
			if (table.Section.Blocks.Count == 0 || table.Section.Blocks.FirstOrDefault() == table)
			{
				var masterPageName = context.PageSetupStyleNames.GetValueOrDefault(table.Section.PageSetup);
				attributeAction = () => writer.WithAttribute("style:master-page-name", masterPageName);
			}

			// The format's own Style, if any, becomes the parent, and that style's TableFormat is
			// the parent format.
			WriteStyleTable(writer, context, styleName, tableFormat?.Style?.Name,
				tableFormat, tableFormat?.Style?.TableFormat, totalWidth, attributeAction);

			return true;
		}

		/// <summary>
		/// Fixed default table properties: zero left margin, collapsing borders, left-to-right
		/// writing and left alignment.
		/// </summary>
		public static void WriteTableProperties(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer.StartElement("style:table-properties")
				.WithAttribute("fo:margin-left", "0in")
				.WithAttribute("table:border-model", "collapsing")
				.WithAttribute("style:writing-mode", "lr-tb")
				.WithAttribute("table:align", "left")
				.EndElement();
		}


		private static void WriteStyleTableRow(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
			string parentStyleName, TableRowFormat tableRowFormat, TableRowFormat parentTableRowFormat)
		{
			DocumentStyleWriter.WriteStyle(writer, context,
				styleName: styleName,
				parentStyleName: parentStyleName,
				family: "table-row",
				propertyAction: () => WriteTableRowProperties(writer, tableRowFormat, parentTableRowFormat));
		}

		private static void WriteTableRowProperties(OdtXmlTextWriter writer, TableRowFormat format,
			TableRowFormat parentFormat)
		{
			writer.StartElement("style:table-row-properties");

			// Rows that may not split across pages get fo:keep-together "always"; otherwise the
			// attribute is left out.
			if (!format.AllowBreakAcrossPages)
			{
				writer.WithAttribute("fo:keep-together", "always");
			}

			// Height is written only when it differs from the parent's. AtLeast maps to
			// style:min-row-height, Exact to style:row-height, and any other rule writes nothing.
			if (format.Height != parentFormat?.Height)
			{
				var attribute = format.Height.Rule switch
				{
					TableRowHeightRule.AtLeast => "style:min-row-height",
					TableRowHeightRule.Exact => "style:row-height",
					_ => null
				};

				if (attribute != null)
				{
					writer.WithAttribute(attribute, format.Height.Value.ToInchText(LengthUnit.Point));
				}
			}

			writer.EndElement();
		}


		/// <summary>
		/// Deduplicates by TableRowFormat object, as tables do. Row styles get no parent.
		/// </summary>
		public static bool WriteStyleTableRow(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
			TableRowFormat tableRowFormat)
		{
			if (context.TableRowFormatStyleNames.ContainsKey(tableRowFormat))
			{
				return false;
			}

			context.TableRowFormatStyleNames[tableRowFormat] = context.GetMappedStyleName(styleName);
			WriteStyleTableRow(writer, context, styleName, null, tableRowFormat, null);

			return true;
		}

		/// <summary>
		/// Default row properties: zero minimum height, optimal row height and automatic
		/// keep-together.
		/// </summary>
		public static void WriteTableRowProperties(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer.StartElement("style:table-row-properties")
				.WithAttribute("style:min-row-height", "0in")
				.WithAttribute("style:use-optimal-row-height", "true")
				.WithAttribute("fo:keep-together", "auto")
				.EndElement();
		}


		private static void WriteStyleTableColumn(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
			TableWidth preferredWidth, Table table)
		{
			DocumentStyleWriter.WriteStyle(writer, context,
				styleName: styleName,
				parentStyleName: null,
				family: "table-column",
				propertyAction: () => WriteTableColumnProperties(writer, preferredWidth, table));
		}

		private static void WriteTableColumnProperties(OdtXmlTextWriter writer, TableWidth preferredWidth,
			Table table)
		{
			writer.StartElement("style:table-column-properties");

			switch (preferredWidth.Unit)
			{
				// An Auto column width is derived from the table. A table width in points is split
				// evenly, so 432 over 3 columns gives 144 each.
				case TableWidthUnit.Auto:
				{
					var value = table.TableFormat.PreferredWidth;

					if (value.Unit == TableWidthUnit.Point)
					{
						var width = value.Value / table.ColumnCount;
						writer.WithAttribute("style:column-width", width.ToInchText(LengthUnit.Point));
					}
					else if (table.Parent is Section section)
					{
						// For a table directly in a section, the page width less the left and
						// right margins is split evenly, then scaled by a percentage table width:
						// 612 − 72 − 72 = 468, over 4 columns 117, at 50% 58.5.
						var pageSetup = section.PageSetup;
						var width = pageSetup.PageWidth - pageSetup.PageMargins.Left - pageSetup.PageMargins.Right;
						width /= table.ColumnCount;

						if (value.Unit == TableWidthUnit.Percentage)
						{
							width *= value.Value / 100;
						}

						writer.WithAttribute("style:column-width", width.ToInchText(LengthUnit.Point));
					}
					else
					{
						// With neither a table width in points nor a section page to measure, the
						// column falls back to a relative 100%.
						writer.WithAttribute("style:rel-column-width", "100%");
					}

					break;
				}
				case TableWidthUnit.Point:
				{
					writer.WithAttribute("style:column-width", preferredWidth.Value.ToInchText(LengthUnit.Point));
					break;
				}
				case TableWidthUnit.Percentage:
				{
					writer.WithAttribute("style:rel-column-width",
						preferredWidth.Value.ToPercentageText(LengthUnit.Point));
					break;
				}
			}

			writer.EndElement();
		}


		/// <summary>
		/// Deduplicates by TableColumn. The column's PreferredWidth is passed with the Point unit,
		/// so it takes the Point branch of WriteTableColumnProperties.
		/// </summary>
		public static bool WriteStyleTableColumn(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
			TableColumn tableColumn, Table table)
		{
			if (context.TableColumnStyleNames.ContainsKey(tableColumn))
			{
				return false;
			}

			context.TableColumnStyleNames[tableColumn] = context.GetMappedStyleName(styleName);
			WriteStyleTableColumn(writer, context, styleName,
				new TableWidth(tableColumn.PreferredWidth, TableWidthUnit.Point), table);

			return true;
		}

		/// <summary>
		/// Keys on the cell in its own dictionary, apart from column keys, and keeps the cell's own
		/// width unit, so the Auto and Percentage branches can apply. The cell's parent's parent is
		/// passed as the table.
		/// </summary>
		public static bool WriteStyleTableColumn(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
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
		/// Default column properties only request optimal column width.
		/// </summary>
		public static void WriteTableColumnProperties(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer.StartElement("style:table-column-properties")
				.WithAttribute("style:use-optimal-column-width", "true")
				.EndElement();
		}


		private static void WriteStyleTableCell(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
			string parentStyleName, TableCellFormat tableCellFormat, TableFormat tableFormat,
			OdtTableCellPositions pos)
		{
			DocumentStyleWriter.WriteStyle(writer, context,
				styleName: styleName,
				parentStyleName: parentStyleName,
				family: "table-cell",
				propertyAction: () =>
					WriteTableCellProperties(writer, context, tableCellFormat, tableFormat, pos));
		}

		/// <summary>
		/// Unlike table properties, every cell attribute here is written without comparison to a
		/// parent. Borders and padding get the table's borders and default cell padding alongside
		/// the cell's own values and its position.
		/// </summary>
		private static void WriteTableCellProperties(OdtXmlTextWriter writer, OdtWriterContext context,
			TableCellFormat format, TableFormat tableFormat, OdtTableCellPositions pos)
		{
			writer.StartElement("style:table-cell-properties");

			writer.WithAttribute("fo:background-color", format.BackgroundColor.FromColor());
			writer.WithAttribute("style:vertical-align", format.VerticalAlignment.FromVerticalAlignment());
			writer.WithAttribute("fo:wrap-option", format.WrapText ? "wrap" : "no-wrap");
			// Text direction yields two values: one for style:writing-mode and one for
			// style:glyph-orientation-vertical.
			OdtConversionExtensions.FromTableCellTextDirection(format.TextDirection, out var required, out var optional);
			writer.WithAttribute("style:writing-mode", required);
			writer.WithAttribute("style:glyph-orientation-vertical", optional);

			BlockStyleWriter.WriteBorderAttributes(writer, context, format.Borders, tableFormat.Borders, pos);
			BlockStyleWriter.WritePaddingAttributes(writer, context, format.Padding, tableFormat.DefaultCellPadding);

			writer.EndElement();
		}


		/// <summary>
		/// Keyed by TableCellFormat alone, so a format shared by cells at different positions
		/// reuses the style written for the first position seen.
		/// </summary>
		public static bool WriteStyleTableCell(OdtXmlTextWriter writer, OdtWriterContext context, string styleName,
			TableCellFormat tableCellFormat, TableFormat tableFormat, OdtTableCellPositions pos)
		{
			if (context.TableCellFormatStyleNames.ContainsKey(tableCellFormat))
			{
				return false;
			}

			context.TableCellFormatStyleNames[tableCellFormat] = context.GetMappedStyleName(styleName);
			WriteStyleTableCell(writer, context, styleName, null, tableCellFormat, tableFormat, pos);

			return true;
		}

		/// <summary>
		/// Default cell properties: transparent background, automatic glyph orientation, top
		/// alignment and wrapping.
		/// </summary>
		public static void WriteTableCellProperties(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer.StartElement("style:table-cell-properties")
				.WithAttribute("fo:background-color", "transparent")
				.WithAttribute("style:glyph-orientation-vertical", "auto")
				.WithAttribute("style:vertical-align", "top")
				.WithAttribute("fo:wrap-option", "wrap")
				.EndElement();
		}
	}
}
