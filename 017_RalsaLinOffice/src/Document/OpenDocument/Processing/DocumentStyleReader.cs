/*
 * Reads the style sections of an OpenDocument text document from an OdtXmlTextReader into a shared
 * OdtReaderContext. ReadDocumentStyles walks the top-level elements and hands each one to a
 * section reader, which in turn dispatches child elements to the readers for fonts, styles, page
 * layouts and master pages. Each reader first consumes the current element's attributes with
 * GetAttributes and only then walks its children with ReadChildren. Results land in context
 * dictionaries keyed by name, where a later entry with the same name replaces an earlier one.
 * Master pages look up page layouts already stored in the context, so layouts must be read before
 * master pages that refer to them.
 */
using System;

using RalsaLin.Office.Document.OpenDocument.Styles;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office;
using RalsaLin.Office.Utility;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	internal static class DocumentStyleReader
	{
		#region 行番号
		/// <summary>
		/// number_lines starts true, so a missing text:number-lines attribute still publishes the
		/// settings. An explicit "false" leaves context.Linenumbering as it was rather than
		/// clearing it. Attributes not listed here are ignored without logging, and int.Parse or
		/// bool.Parse throw on malformed values.
		/// </summary>
		private static void ReadLineNumberingConfiguration(OdtXmlTextReader reader, OdtReaderContext context)
		{
			bool number_lines = true;
			OdtLineNumbering lineNumbering = new OdtLineNumbering();

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					case "text:increment":
						lineNumbering.TextIncrement = int.Parse(pair.Value);
						break;

					case "text:number-lines":
						number_lines = bool.Parse(pair.Value);
						break;

					case "text:offset":
						lineNumbering.TextOffset = OdtConversionExtensions.ToPoint(pair.Value);
						break;

					case "text:restart-on-page":
						lineNumbering.TextRestartOnPage = bool.Parse(pair.Value);
						break;
				}
			}
			if (number_lines)
				context.Linenumbering = lineNumbering;
		}
		#endregion

		#region ノート関連
		/// <summary>
		/// Each text:notes-configuration element is stored under its note class. A second element
		/// with the same class replaces the first. All values are kept as raw attribute strings.
		/// </summary>
		private static void ReadNotesConfiguration(OdtXmlTextReader reader, OdtReaderContext context)
		{
			OdtNotesConfiguration configuration = new OdtNotesConfiguration();

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					case "text:note-class":
						configuration.NoteClass = pair.Value;
						break;
					case "text:citation-style-name":
						configuration.CitationStyleName = pair.Value;
						break;
					case "text:citation-body-style-name":
						configuration.CitationBodyStyleName = pair.Value;
						break;
					case "text:start-value":
						configuration.StartValue = pair.Value;
						break;
					case "style:num-format":
						configuration.NumFormat = pair.Value;
						break;
					case "text:start-numbering-at":
						configuration.StartNumberingAt = pair.Value;
						break;
					case "text:footnotes-position":
						configuration.FootnotesPosition = pair.Value;
						break;
					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			// The note class is the dictionary key, so footnote and endnote settings stay
			// separate.
			context.NotesConfigurations[configuration.NoteClass] = configuration;
		}
		#endregion
		#region 段組情報、文字段組
		/// <summary>
		/// Font declarations normalize both the style name and the family with ToFontName. The
		/// declaration is registered under the normalized style name, which is the key other
		/// readers can look fonts up by.
		/// </summary>
		private static void ReadFontFace(OdtXmlTextReader reader, OdtReaderContext context)
		{
			OdtStyleFontFace fd = new OdtStyleFontFace();

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					case "style:name":
						fd.FontName = pair.Value.ToFontName();
						break;
					case "svg:font-family":
						fd.FontFamily = pair.Value.ToFontName();
						break;
					case "style:font-family-generic":
						fd.FontFamilyGeneric = pair.Value;
						break;
					case "style:font-pitch":
						fd.FontPitch = pair.Value;
						break;
					case "style:font-charset":
						fd.FontCharset = pair.Value;
						break;
					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			context.FontFaces[fd.FontName] = fd;
		}

		/// <summary>
		/// Attributes of style:section-properties are only logged. The result comes from the last
		/// style:columns child, or is null when there is none.
		/// </summary>
		private static TextColumnCollection ReadSectionProperties(OdtXmlTextReader reader)
		{
			TextColumnCollection textColumns = null;

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			foreach (var name in reader.ReadChildren())
			{
				switch (name)
				{
					case "style:columns":
						textColumns = ReadColumns(reader);
						break;
				}
			}
			return textColumns;
		}

		/// <summary>
		/// Builds a section style from the columns in its section properties, passing null when the
		/// element has none. A null name comes from ReadDefaultStyle, or from a style:style without
		/// style:name. In that case the style becomes the context's default section style instead
		/// of a named entry. The stored instance is returned so ReadStyle can stamp names on it.
		/// </summary>
		private static OdtStyleBase ReadSectionStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
		{
			TextColumnCollection textColumns = null;

			foreach (var innerName in reader.ReadChildren())
			{
				switch (innerName)
				{
					case "style:section-properties":
						textColumns = ReadSectionProperties(reader);
						break;
				}
			}
			OdtSectionStyle section = new OdtSectionStyle(textColumns);
			if (name != null)
				return context.SectionStyles[name] = section;

			else
				return context.DefaultSectionStyle = section;

		}
		#endregion
		#region デフォルト書式
		/// <summary>
		/// The family is read up front, and the loop rewrites it with the same value while logging
		/// every other attribute. The families chart, drawing-page, presentation and ruby are
		/// matched but not read, and unknown families fall through. Every family reader gets null
		/// as the name, the value that makes ReadSectionStyle fill DefaultSectionStyle. The
		/// returned styles are discarded.
		/// </summary>
		private static void ReadDefaultStyle(OdtXmlTextReader reader, OdtReaderContext context)
		{
			String styleName = reader.GetAttribute("style:family");

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					case "style:family":
						styleName = pair.Value;
						break;
					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			switch (styleName)
			{
				case "chart":
					break;

				case "drawing-page":
					break;

				case "graphic":
					DrawingStyleReader.ReadGraphicsStyle(reader, context, null);
					break;


				case "paragraph":
					BlockStyleReader.ReadParagraphStyle(reader, context, null);
					break;

				case "presentation":
					break;

				case "ruby":
					break;

				case "section":
					ReadSectionStyle(reader, context, null);
					break;

				case "table":
					TableStyleReader.ReadTableStyle(reader, context, null);
					break;

				case "table-cell":
					TableStyleReader.ReadTableCellStyle(reader, context, null);
					break;

				case "table-column":
					TableStyleReader.ReadTableColumnStyle(reader, context, null);
					break;

				case "table-row":
					TableStyleReader.ReadTableRowStyle(reader, context, null);
					break;

				case "text":
					InlineStyleReader.ReadTextStyle(reader, context, null);
					break;
			}
		}
		#endregion
		#region マスター ページ
		/// <summary>
		/// Without fo:column-count the collection has a single column. A gap attribute is the only
		/// thing that switches on even spacing. For fo:column-count="3" with an fo:column-gap, the
		/// result has three evenly spaced columns whose SpaceAfter is the gap converted by ToPoint.
		/// Without a gap, EvenlySpaced and SpaceAfter keep the collection's defaults.
		/// </summary>
		private static TextColumnCollection ReadColumns(OdtXmlTextReader reader)
		{
			int count = 1;
			double? gapWidth;
			gapWidth = null;

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					case "fo:column-count":
						count = int.Parse(pair.Value);
						break;
					case "fo:column-gap":
						gapWidth = pair.Value.ToPoint();
						break;
					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			TextColumnCollection textColumns = new TextColumnCollection(count);
			if (gapWidth != null)
			{
				textColumns.EvenlySpaced = true;
				textColumns.SpaceAfter = gapWidth.Value;
			}
			return textColumns;
		}

		/// <summary>
		/// Fills an existing PageSetup from style:page-layout-properties. Explicit margins are set
		/// directly while the attributes are read. Padding, border and border-line-width values are
		/// only collected, because the per-side and shorthand forms can appear in any order and
		/// must be combined after the loop. Page width and height are likewise applied only at the
		/// end.
		/// </summary>
		private static void ReadPageLayoutProperties(OdtXmlTextReader reader, PageSetup pageSetup)
		{
			PageMargins margins = pageSetup.PageMargins;
			// Header and footer margins are reset to 36 before the attributes are read; no
			// attribute handled below changes them.
			margins.Footer = 36;
			margins.Header = 36;
			double? pageHeight = null;
			double? pageWidth = null;
			double? paddings = null;
			double? paddingsBottom = null;
			double? paddingsLeft = null;
			double? paddingsRight = null;
			double? paddingsTop = null;
			OdtFoBorder borders = null;
			OdtFoBorder bordersBottom = null;
			OdtFoBorder bordersLeft = null;
			OdtFoBorder bordersRight = null;
			OdtFoBorder bordersTop = null;
			OdtStyleBorderLine borderWidth = null;
			OdtStyleBorderLine borderWidthBottom = null;
			OdtStyleBorderLine borderWidthLeft = null;
			OdtStyleBorderLine borderWidthRight = null;
			OdtStyleBorderLine borderWidthTop = null;

			foreach (var pair in reader.GetAttributes())
			{
				var AttrName = pair.Key;

				switch (AttrName)
				{
					case "fo:background-color":
						// ToColor yields null for a value it cannot read, and Color.Empty is then
						// stored instead.
						pageSetup.PageColor = pair.Value.ToColor() ?? Color.Empty;
						break;
					case "fo:border":
						borders = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Outside);
						break;
					case "fo:border-bottom":
						bordersBottom = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Bottom);
						break;
					case "fo:border-left":
						bordersLeft = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Left);
						break;
					case "fo:border-right":
						bordersRight = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Right);
						break;
					case "fo:border-top":
						bordersTop = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Top);
						break;
					case "fo:margin-bottom":
						margins.Bottom = pair.Value.ToPoint();
						break;
					case "fo:margin-left":
						margins.Left = pair.Value.ToPoint();
						break;
					case "fo:margin-right":
						margins.Right = pair.Value.ToPoint();
						break;
					case "fo:margin-top":
						margins.Top = pair.Value.ToPoint();
						break;
					case "fo:padding":
						paddings = pair.Value.ToPoint();
						break;
					case "fo:padding-bottom":
						paddingsBottom = pair.Value.ToPoint();
						break;
					case "fo:padding-left":
						paddingsLeft = pair.Value.ToPoint();
						break;
					case "fo:padding-right":
						paddingsRight = pair.Value.ToPoint();
						break;
					case "fo:padding-top":
						paddingsTop = pair.Value.ToPoint();
						break;
					case "fo:page-height":
						pageHeight = pair.Value.ToPoint();
						break;
					case "fo:page-width":
						pageWidth = pair.Value.ToPoint();
						break;
					case "style:border-line-width":
						borderWidth = OdtStyleBorderLine.Parse(pair.Value);
						break;
					case "style:border-line-width-bottom":
						borderWidthBottom = OdtStyleBorderLine.Parse(pair.Value);
						break;
					case "style:border-line-width-left":
						borderWidthLeft = OdtStyleBorderLine.Parse(pair.Value);
						break;
					case "style:border-line-width-right":
						borderWidthRight = OdtStyleBorderLine.Parse(pair.Value);
						break;
					case "style:border-line-width-top":
						borderWidthTop = OdtStyleBorderLine.Parse(pair.Value);
						break;
					case "style:num-format":
						pageSetup.PageNumberStyle = pair.Value.ToNumberStyle();
						break;
					case "style:print-orientation":
						pageSetup.Orientation = pair.Value.ToOrientation();
						break;
					case "style:writing-mode":
						pageSetup.RightToLeft = pair.Value.IsRightToLeft();
						break;
					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			// Each side's margin grows by its padding and border width, with the per-side
			// attribute taking precedence over the shorthand. For fo:margin-bottom 72, fo:padding
			// 4 and fo:border-bottom of width 1, Bottom becomes 72 + 4 + 1 = 77. When
			// fo:margin-bottom is absent, the addition starts from whatever PageMargins already
			// held.
			margins.Bottom += (paddingsBottom ?? paddings ?? 0) + (bordersBottom?.Width ?? borders?.Width ?? 0);
			margins.Left += (paddingsLeft ?? paddings ?? 0) + (bordersLeft?.Width ?? borders?.Width ?? 0);
			margins.Right += (paddingsRight ?? paddings ?? 0) + (bordersRight?.Width ?? borders?.Width ?? 0);
			margins.Top += (paddingsTop ?? paddings ?? 0) + (bordersTop?.Width ?? borders?.Width ?? 0);
			// SetBorder receives both the per-side and the shorthand values for border, line width
			// and padding, so the choice between them is made inside SetBorder.
			FormatReaderUtility.SetBorder(pageSetup.PageBorders, MultipleBorderTypes.Bottom, bordersBottom, borders, borderWidthBottom, borderWidth, paddingsBottom, paddings);
			FormatReaderUtility.SetBorder(pageSetup.PageBorders, MultipleBorderTypes.Left, bordersLeft, borders, borderWidthLeft, borderWidth, paddingsLeft, paddings);
			FormatReaderUtility.SetBorder(pageSetup.PageBorders, MultipleBorderTypes.Right, bordersRight, borders, borderWidthRight, borderWidth, paddingsRight, paddings);
			FormatReaderUtility.SetBorder(pageSetup.PageBorders, MultipleBorderTypes.Top, bordersTop, borders, borderWidthTop, borderWidth, paddingsTop, paddings);

			// Children are walked only after the attributes, following the reader's required
			// order; the last style:columns child wins.
			foreach (var name in reader.ReadChildren())
			{
				switch (name)
				{
					case "style:columns":
						pageSetup.TextColumns = ReadColumns(reader);
						break;
				}
			}
			// Page size is assigned only when given, so a layout without fo:page-height or
			// fo:page-width keeps PageSetup's own values.
			if (pageHeight != null)
				pageSetup.PageHeight = pageHeight.Value;

			if (pageWidth != null)
				pageSetup.PageWidth = pageWidth.Value;

		}

		/// <summary>
		/// Creates one PageSetup per style:page-layout and shares it with the properties reader and
		/// the header and footer style readers. It is then stored under the layout name for
		/// ReadMasterPage to find. The name starts as an empty string rather than null, so the key
		/// used at the end is never null.
		/// </summary>
		private static void ReadPageLayout(OdtXmlTextReader reader, OdtReaderContext context)
		{
			PageSetup pageSetup = new PageSetup();
			String name = "";

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					case "style:name":
						name = pair.Value;
						break;

					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			foreach (var innerName in reader.ReadChildren())
			{
				switch (innerName)
				{
					case "style:page-layout-properties":
						ReadPageLayoutProperties(reader, pageSetup);
						break;

					case "style:header-style":
						HeaderFooterStyleReader.ReadHeaderStyle(reader, context, pageSetup);
						break;

					case "style:footer-style":
						HeaderFooterStyleReader.ReadFooterStyle(reader, context, pageSetup);
						break;
				}
			}
			context.PageSetups[name] = pageSetup;
		}
		#endregion
		#region 文書スタイルと自動スタイル、マスター スタイル
		/// <summary>
		/// Reads a style:style element in two phases. Naming attributes are collected first, then
		/// the family decides which reader parses the children, receiving only the name.
		/// DisplayName, ParentName, MasterPageName and DefaultOutlineLevel are set on the returned
		/// style afterwards. When the family is missing or not handled, nothing is created and
		/// those attributes are dropped.
		/// </summary>
		private static void ReadStyle(OdtXmlTextReader reader, OdtReaderContext context, bool createStyle)
		{
			String name = null;
			String displayName = null;
			String family = null;
			String masterName = null;
			String parentName = null;
			String outlineLevel = null;

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					case "style:display-name":
						displayName = pair.Value;
						break;
					case "style:name":
						name = pair.Value;
						break;
					case "style:family":
						family = pair.Value;
						break;
					case "style:master-page-name":
						masterName = pair.Value;
						break;
					case "style:parent-style-name":
						parentName = pair.Value;
						break;
					case "style:default-outline-level":
						outlineLevel = pair.Value;
						break;
					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			OdtStyleBase style = null;

			switch (family)
			{
				case "chart":
					break;

				case "drawing-page":
					break;

				case "graphic":
					style = DrawingStyleReader.ReadGraphicsStyle(reader, context, name);
					break;

				case "paragraph":
					style = BlockStyleReader.ReadParagraphStyle(reader, context, name);
					break;

				case "presentation":
					break;

				case "ruby":
					break;

				case "section":
					style = ReadSectionStyle(reader, context, name);
					break;

				case "table":
					style = TableStyleReader.ReadTableStyle(reader, context, name);
					break;

				case "table-cell":
					style = TableStyleReader.ReadTableCellStyle(reader, context, name);
					break;

				case "table-column":
					style = TableStyleReader.ReadTableColumnStyle(reader, context, name);
					break;

				case "table-row":
					style = TableStyleReader.ReadTableRowStyle(reader, context, name);
					break;

				case "text":
					style = InlineStyleReader.ReadTextStyle(reader, context, name);
					break;
			}
			if (style != null)
			{
				style.Name = name;
				style.DisplayName = displayName;
				style.ParentName = parentName;
				style.MasterPageName = masterName;
				style.DefaultOutlineLevel = outlineLevel;

				// createStyle is true only for office:styles. A style that already has a Style
				// object keeps it rather than being rebuilt.
				if (createStyle && style.Style == null)
					style.Style = style.CreateStyle(context.Document);
			}
		}

		/// <summary>
		/// Handles the children of office:styles. Line numbering and notes configuration are read
		/// only here. Common styles are created with createStyle set to true, unlike the automatic
		/// styles.
		/// </summary>
		private static void ReadStyles(OdtXmlTextReader reader, OdtReaderContext context)
		{
			foreach (var name in reader.ReadChildren())
			{
				switch (name)
				{
					case "draw:fill-image":
						DrawingContentReader.ReadFillImage(reader, context);
						break;
					case "style:default-style":
						ReadDefaultStyle(reader, context);
						break;
					case "style:style":
						ReadStyle(reader, context, true);
						break;
					case "text:list-style":
						ListStyleReader.ReadListStyle(reader, context);
						break;
					case "text:outline-style":
						ListStyleReader.ReadOutlineStyle(reader, context);
						break;
					case "text:linenumbering-configuration":
						ReadLineNumberingConfiguration(reader, context);
						break;
					case "text:notes-configuration":
						ReadNotesConfiguration(reader, context);
						break;
				}
			}
		}

		/// <summary>
		/// Builds a master page from its attributes, the page layout it names, and its header and
		/// footer children. Header and footer variants are appended in document order.
		/// </summary>
		private static void ReadMasterPage(OdtXmlTextReader reader, OdtReaderContext context)
		{
			String name = null;
			String layoutName = null;

			foreach (var pair in reader.GetAttributes())
			{
				switch (pair.Key)
				{
					case "style:name":
						name = pair.Value;
						break;

					case "style:page-layout-name":
						layoutName = pair.Value;
						break;

					default:
						OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
						break;
				}
			}
			OdtMasterPage mp = new OdtMasterPage() { Name = name };
			PageSetup pageSetup;

			// When the layout was not read earlier, or is named differently, the master page keeps
			// whatever PageSetup OdtMasterPage starts with.
			if (context.PageSetups.TryGetValue(layoutName, out pageSetup))
				mp.PageSetup = pageSetup;

			foreach (var innerName in reader.ReadChildren())
			{
				switch (innerName)
				{
					case "style:header":
						mp.HeaderFooters.Add(HeaderFooterContentReader.ReadHeader(reader, context));
						break;
					case "style:header-first":
						mp.HeaderFooters.Add(HeaderFooterContentReader.ReadHeaderFirst(reader, context));
						break;
					case "style:header-left":
						mp.HeaderFooters.Add(HeaderFooterContentReader.ReadHeaderLeft(reader, context));
						break;

					case "style:footer":
						mp.HeaderFooters.Add(HeaderFooterContentReader.ReadFooter(reader, context));
						break;
					case "style:footer-first":
						mp.HeaderFooters.Add(HeaderFooterContentReader.ReadFooterFirst(reader, context));
						break;
					case "style:footer-left":
						mp.HeaderFooters.Add(HeaderFooterContentReader.ReadFooterLeft(reader, context));
						break;
				}
			}
			context.MasterPages[mp.Name] = mp;
			// The first master page read becomes the default, and later ones do not replace it.
			if (context.DefaultMasterPage == null)
				context.DefaultMasterPage = mp;

		}

		/// <summary>
		/// Only style:master-page children are read; any other child of office:master-styles is
		/// skipped.
		/// </summary>
		private static void ReadMasterStyles(OdtXmlTextReader reader, OdtReaderContext context)
		{
			foreach (var name in reader.ReadChildren())
			{
				switch (name)
				{
					case "style:master-page":
						ReadMasterPage(reader, context);
						break;
				}
			}
		}
		#endregion
		/// <summary>
		/// Registers every style:font-face inside office:font-face-decls through ReadFontFace.
		/// </summary>
		public static void ReadFontFaceDecls(OdtXmlTextReader reader, OdtReaderContext context)
		{
			foreach (var name in reader.ReadChildren())
			{
				switch (name)
				{
					case "style:font-face":
						ReadFontFace(reader, context);
						break;
				}
			}
		}

		/// <summary>
		/// Handles office:automatic-styles, passing createStyle false so these styles get no Style
		/// object here. Page layouts and date styles are read only in this section. Master pages
		/// depend on the layouts stored here.
		/// </summary>
		public static void ReadAutomaticStyles(OdtXmlTextReader reader, OdtReaderContext context)
		{
			foreach (var name in reader.ReadChildren())
			{
				switch (name)
				{
					case "style:style":
						ReadStyle(reader, context, false);
						break;
					case "text:list-style":
						ListStyleReader.ReadListStyle(reader, context);
						break;
					case "text:outline-style":
						ListStyleReader.ReadOutlineStyle(reader, context);
						break;
					case "style:page-layout":
						ReadPageLayout(reader, context);
						break;
					case "number:date-style":
						DateStyleReader.ReadDateStyle(reader, context);
						break;
				}
			}
		}

		/// <summary>
		/// Dispatches the four style sections in the order they appear in the document. Because the
		/// readers share the context, master-page lookups succeed only for layouts from
		/// automatic-styles sections that came earlier.
		/// </summary>
		public static void ReadDocumentStyles(OdtXmlTextReader reader, OdtReaderContext context)
		{
			foreach (var name in reader.ReadChildren())
			{
				switch (name)
				{
					case "office:font-face-decls":
						ReadFontFaceDecls(reader, context);
						break;

					case "office:styles":
						ReadStyles(reader, context);
						break;

					case "office:automatic-styles":
						ReadAutomaticStyles(reader, context);
						break;

					case "office:master-styles":
						ReadMasterStyles(reader, context);
						break;
				}
			}
		}
	}
}
