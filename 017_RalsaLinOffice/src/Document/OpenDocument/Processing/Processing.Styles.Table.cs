/*
 * Reads OpenDocument table style elements (table, column, row and cell) into the library's table
 * format models. Each public Read*Style method walks the children of one style element and passes
 * the matching properties child to a private reader. That reader maps its attributes one by one
 * and reports any attribute it does not handle through OdtExtensions.PrintSkippedAttributeInfo.
 * The result is wrapped in a style object and stored in the OdtReaderContext, either under the
 * style name or as the default when no name is given.
 */
namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	using System.Collections.Generic;
	using System.Drawing;
	using RalsaLin.Office.Document.StyleImplementation;
	using RalsaLin.Office.Document.Tables;
	using RalsaLin.Office.Document.OpenDocument.Models;
	using RalsaLin.Office.Document.OpenDocument.Styles;

	static class TableStyleReader
	{
		/// <summary>
		/// Border, line-width, padding, writing-mode and rotation attributes are only collected
		/// into locals during the loop and combined after it. This lets per-side values and their
		/// shorthand forms meet in one place whatever order the attributes arrive in.
		/// </summary>
		static TableCellFormatData ReadTableCellProperties(OdtXmlTextReader reader)
		{
			TableCellFormatData format = new TableCellFormatData();
			// Built over format: background color and borders are written through `_`, while
			// vertical alignment, wrapping, text direction and padding are set on format directly.
			TableCellFormat _ = new TableCellFormat(format);

			double? padding = null;
			double? paddingBottom = null;
			double? paddingLeft = null;
			double? paddingRight = null;
			double? paddingTop = null;

			OdtFoBorder borderAll = null;
			OdtFoBorder borderBottom = null;
			OdtFoBorder borderLeft = null;
			OdtFoBorder borderRight = null;
			OdtFoBorder borderTop = null;
			OdtStyleBorderLine borderAllLine = null;
			OdtStyleBorderLine borderBottomLine = null;
			OdtStyleBorderLine borderLeftLine = null;
			OdtStyleBorderLine borderRightLine = null;
			OdtStyleBorderLine borderTopLine = null;

			string? rotationAngle = null;
			string? writingMode = null;

			// This class ignores the style:diagonal-... properties.

			foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
			{
				switch (attribute.Key)
				{

					// && fo:background-color
				case "fo:background-color":
					// A color that ToColor cannot read is stored as Color.Empty instead of being
					// skipped.
					_.BackgroundColor = attribute.Value.ToColor(null) ?? Color.Empty;
					break;

				// && fo:border
				case "fo:border":
					borderAll = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Outside);
					break;

				// && fo:border-bottom
				case "fo:border-bottom":
					borderBottom = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Bottom);
					break;

				// && fo:border-left
				case "fo:border-left":
					borderLeft = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Left);
					break;

				// && fo:border-right
				case "fo:border-right":
					borderRight = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Right);
					break;

				// && fo:border-top
				case "fo:border-top":
					borderTop = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Top);
					break;

				// && style:border-line-width
				case "style:border-line-width":
					borderAllLine = OdtStyleBorderLine.Parse(attribute.Value);
					break;

				// && style:border-line-width-bottom
				case "style:border-line-width-bottom":
					borderBottomLine = OdtStyleBorderLine.Parse(attribute.Value);
					break;

				// && style:border-line-width-left
				case "style:border-line-width-left":
					borderLeftLine = OdtStyleBorderLine.Parse(attribute.Value);
					break;

				// && style:border-line-width-right
				case "style:border-line-width-right":
					borderRightLine = OdtStyleBorderLine.Parse(attribute.Value);
					break;

				// && style:border-line-width-top
				case "style:border-line-width-top":
					borderTopLine = OdtStyleBorderLine.Parse(attribute.Value);
					break;

				// && style:glyph-orientation-vertical
				case "style:glyph-orientation-vertical":
					// Kept as the raw string because it is interpreted together with
					// style:writing-mode after the loop.
					rotationAngle = attribute.Value;
					break;

				// && style:vertical-align
				case "style:vertical-align":
					format.VerticalAlignment = attribute.Value.ToVerticalAlignment();
					break;

				// && fo:padding
				case "fo:padding":
					padding = attribute.Value.ToPoint();
					break;

				// && fo:padding-bottom
				case "fo:padding-bottom":
					paddingBottom = attribute.Value.ToPoint();
					break;

				// && fo:padding-left
				case "fo:padding-left":
					paddingLeft = attribute.Value.ToPoint();
					break;

				// && fo:padding-right
				case "fo:padding-right":
					paddingRight = attribute.Value.ToPoint();
					break;

				// && fo:padding-top
				case "fo:padding-top":
					paddingTop = attribute.Value.ToPoint();
					break;

				// && fo:wrap-option
				case "fo:wrap-option":
					// Any value other than "wrap" or "no-wrap" sets WrapText to null.
					format.WrapText = attribute.Value switch
					{
						"wrap" => true,
						"no-wrap" => false,
						_ => null,
					};
					break;

				// && style:writing-mode
				case "style:writing-mode":
					writingMode = attribute.Value;
					break;

				default:
					OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
					break;
				}
			}

			// Text direction is set only when at least one of the two attributes was seen; the
			// other one may still be passed as null.
			if (writingMode != null || rotationAngle != null)
				format.TextDirection = OdtConversionExtensions.ToTableCellTextDirection(
					writingMode, rotationAngle
				);

			// The shorthand fo:padding is rounded once here and handed to every side below as its
			// fallback.
			int? intPadding = padding.RoundToInt();

			// Each side gets its own border, line width and rounded padding, plus the shorthand
			// fo:border, style:border-line-width and padding; SetBorder receives both so it can
			// choose between the side value and the shorthand.
			FormatReaderUtility.SetBorder(
				_.Borders,
				MultipleBorderTypes.Bottom,
				borderBottom,
				borderAll,
				borderBottomLine,
				borderAllLine,
				paddingBottom.RoundToInt(),
				intPadding
			);

			FormatReaderUtility.SetBorder(
				_.Borders,
				MultipleBorderTypes.Left,
				borderLeft,
				borderAll,
				borderLeftLine,
				borderAllLine,
				paddingLeft.RoundToInt(),
				intPadding
			);

			FormatReaderUtility.SetBorder(
				_.Borders,
				MultipleBorderTypes.Right,
				borderRight,
				borderAll,
				borderRightLine,
				borderAllLine,
				paddingRight.RoundToInt(),
				intPadding
			);

			FormatReaderUtility.SetBorder(
				_.Borders,
				MultipleBorderTypes.Top,
				borderTop,
				borderAll,
				borderTopLine,
				borderAllLine,
				paddingTop.RoundToInt(),
				intPadding
			);

			// Each side takes the first non-null value of its own padding, then the shorthand,
			// then the existing format.Padding side, then 0. For example, fo:padding 2 with
			// fo:padding-left 5 gives Left 5 and Top, Right and Bottom 2.
			format.Padding = new Padding(
				paddingLeft ?? padding ?? format.Padding?.Left ?? 0, // Returns zero eventually if all null.
				paddingTop ?? padding ?? format.Padding?.Top ?? 0,
				paddingRight ?? padding ?? format.Padding?.Right ?? 0,
				paddingBottom ?? padding ?? format.Padding?.Bottom ?? 0
			);

			return format;
		}

		/// <summary>
		/// Only style:column-width is read, converted with ToPoint into PreferredWidth; if it
		/// appears more than once, the last value is kept.
		/// </summary>
		static TableColumn ReadTableColumnProperties(OdtXmlTextReader reader)
		{
			var result = new TableColumn();
			foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
			{
				if (attribute.Key == "style:column-width")
				{
					result.PreferredWidth = attribute.Value.ToPoint();
				}
				else
				{
					OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
				}
			}
			return result;
		}

		static TableRowFormatData ReadTableRowProperties(OdtXmlTextReader reader)
		{
			var format = new TableRowFormatData();
			foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
			{
				switch (attribute.Key)
				{

				// && fo:keep-together
				case "fo:keep-together":
					// Only the value "always" forbids a row from breaking across pages; any other
					// value allows it.
					format.AllowBreakAcrossPages = attribute.Value != "always";
					break;

				// && style:min-row-height
				case "style:min-row-height":
					// This and style:row-height both assign Height, so whichever of the two comes
					// later replaces the other, with the AtLeast or Exact rule.
					format.Height = new TableRowHeight(attribute.Value.ToPoint(), TableRowHeightRule.AtLeast);
					break;

				// && style:row-height
				case "style:row-height":
					format.Height = new TableRowHeight(attribute.Value.ToPoint(), TableRowHeightRule.Exact);
					break;

				default:
					OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
					break;
				}
			}
			return format;
		}

		static TableFormatData ReadTableProperties(OdtXmlTextReader reader)
		{
			var format = new TableFormatData();
			// Set before the loop; no attribute handled below changes it again.
			format.AutomaticallyResizeToFitContents = false;
			// Once style:rel-width has been seen, later style:width attributes are ignored. A
			// style:width that came earlier is overwritten by rel-width anyway, so a relative
			// width always wins.
			bool skipLengthAttribute = false;
			foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
			{
				switch (attribute.Key)
				{

				// && fo:background-color
				case "fo:background-color":
					Color? color = attribute.Value.ToColor(null);
					// `continue` moves to the next attribute. An unreadable color leaves Shading
					// as it was.
					if (color == null) continue;
					// If shading already exists, only its color is replaced through SetColor;
					// otherwise new shading is created with this color.
					format.Shading = (
						format.Shading?.SetColor(color.Value) ??
						new ShadingData(color: color.Value)
					);
					break;

				// && style:width
				case "style:width":
					if (skipLengthAttribute) continue;
					format.PreferredWidth = new TableWidth(
						attribute.Value.ToPoint(),
						TableWidthUnit.Point
					);
					break;

				// && style:rel-width
				case "style:rel-width":
					skipLengthAttribute = true;
					// The value goes through ToPoint and is scaled by 100 as a percentage. For
					// example, a ToPoint result of 0.5 becomes a preferred width of 50 percent.
					format.PreferredWidth = new TableWidth(
						attribute.Value.ToPoint() * 100,
						TableWidthUnit.Percentage
					);
					break;

				// && table:align
				case "table:align":
					format.Alignment = attribute.Value.ToHorizontalAlignment();
					break;

				// && fo:margin-left
				case "fo:margin-left":
					format.IndentFromLeft = attribute.Value.ToPoint();
					break;

				// && style:writing-mode
				case "style:writing-mode":
					format.RightToLeft = attribute.Value.IsRightToLeft();
					break;

				default:
					OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
					break;
				}
			}
			return format;
		}

		/// <summary>
		/// Only a style:table-cell-properties child is read, and if it appears more than once the
		/// last one wins. A named style is assigned into TableCellStyles under that name; an
		/// unnamed one becomes DefaultTableCellStyle. Either way the stored style is returned.
		/// </summary>
		public static OdtStyleBase ReadTableCellStyle(OdtXmlTextReader reader, OdtReaderContext context, string? name)
		{
			TableCellFormatData? format = null;
			foreach (string localName in reader.ReadChildren())
				if (localName == "style:table-cell-properties")
					format = ReadTableCellProperties(reader);

			var result = new OdtTableCellStyle(format!);
			return name != null
				? context.TableCellStyles[name] = result
				: context.DefaultTableCellStyle = result;
		}

		/// <summary>
		/// Same flow as the cell style, but for style:table-column-properties, storing into
		/// TableColumnStyles or DefaultTableColumnStyle.
		/// </summary>
		public static OdtStyleBase ReadTableColumnStyle(OdtXmlTextReader reader, OdtReaderContext context, string? name)
		{
			TableColumn? format = null;
			foreach (string localName in reader.ReadChildren())
				if (localName == "style:table-column-properties")
					format = ReadTableColumnProperties(reader);

			var result = new OdtTableColumnStyle(format!);
			return name != null
				? context.TableColumnStyles[name] = result
				: context.DefaultTableColumnStyle = result;
		}

		/// <summary>
		/// Same flow for style:table-row-properties, storing into TableRowStyles or
		/// DefaultTableRowStyle.
		/// </summary>
		public static OdtStyleBase ReadTableRowStyle(OdtXmlTextReader reader, OdtReaderContext context, string? name)
		{
			TableRowFormatData? format = null;
			foreach (string localName in reader.ReadChildren())
				if (localName == "style:table-row-properties")
					format = ReadTableRowProperties(reader);

			var result = new OdtTableRowStyle(format!);
			return name != null
				? context.TableRowStyles[name] = result
				: context.DefaultTableRowStyle = result;
		}

		/// <summary>
		/// Same flow for style:table-properties, storing into TableStyles or DefaultTableStyle.
		/// </summary>
		public static OdtStyleBase ReadTableStyle(OdtXmlTextReader reader, OdtReaderContext context, string? name)
		{
			TableFormatData? format = null;
			foreach (string localName in reader.ReadChildren())
				if (localName == "style:table-properties")
					format = ReadTableProperties(reader);

			var result = new OdtTableStyle(format!);
			return name != null
				? context.TableStyles[name] = result
				: context.DefaultTableStyle = result;
		}
	}
}
