/*
 * Serializes the document model's formatting into WordprocessingML through an XWriter: paragraph,
 * run, table, row and cell property blocks, section page setup, run text, table grids and package
 * relationships. The public Write*Format methods each open a property element, write its children
 * in a fixed order, and, when a format revision is attached, recurse once into a matching
 * *PrChange element that holds the earlier formatting. Shared private helpers turn point values
 * into twips, eighths or half-points and mostly skip an element whose source value is null, so
 * unset properties usually leave no trace in the output. Callers must have the writer positioned
 * inside the parent element, and each writing method closes the elements it opens. CheckTextFrame,
 * GenerateCnfStyle and ConvertHyperlinkToField prepare data rather than write it: frame data from
 * a floating text box, conditional-format bit strings, and a field rebuilt from a hyperlink.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Globalization;

using RalsaLin.Shared;
using RalsaLin.OpenXml.Xml;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Forms;
using External.Fixed.Structure;

using Size = System.Drawing.Size;

namespace RalsaLin.Document.OpenXml
{
	/// <exclude/>
	/// <summary>
	/// Contains methods for OpenXml writing process.
	/// </summary>
	internal static class OpenXmlWriterHelper
	{
		#region Write ParagraphFormat

		/// <exclude/>
		public static void WriteParagraphFormat(XWriter writer, ParagraphFormatData data, LineSpacingRule lineSpacingRule, ListFormatData listData, Action<XWriter> writeSectionProperties, WriteContext writeContext,
			CharacterFormatData chFormatData, CharacterFormatData chEmpty, bool isParentRowHidden, string cnfStyle, TextFrameFormatData textFrameFormat, ParagraphFormatRevision paragraphFormatRevision)
		{
			// Children are emitted in exactly the order of the calls below. The caller supplies
			// extra context: the run properties of the paragraph mark, an optional
			// section-properties callback, a cnfStyle string and the text frame data. Only the
			// outermost call receives that context; the nested call made for a format revision
			// gets nulls in their place.
			writer.WriteStartElement("w:pPr");

			// A non-null Tag takes precedence over textFrameFormat. If the Tag is a string
			// beginning with "<w:framePr" it is copied out verbatim; any other Tag suppresses
			// frame properties entirely, even when textFrameFormat is supplied.
			if (data.Tag != null)
			{
				string openXmlTag = data.Tag as string;

				if (openXmlTag != null && openXmlTag.StartsWith("<w:framePr", StringComparison.Ordinal))
				{
					writer.WriteRaw(openXmlTag);
				}
			}
			else
			if (textFrameFormat != null)
			{
				WriteTextFrameProperties(writer, textFrameFormat);
			}

			// An empty or null cnfStyle writes nothing, so paragraphs outside styled tables carry
			// no w:cnfStyle.
			if (!String.IsNullOrEmpty(cnfStyle))
			{
				WriteValElement(writer, "w:cnfStyle", cnfStyle);
			}

			// The default paragraph style is never referenced; a reader applies it when w:pStyle
			// is absent. GetStyleId maps the style object to the id string used in the styles
			// part.
			if (data.Style != null && !data.Style.Default)
			{
				writer.WriteElement("w:pStyle", "w:val", writeContext.StyleDefinitions.GetStyleId(data.Style));
			}

			// Write numbering property.
			WriteNumberingDefinitionInstanceReference(writer, listData, writeContext.NumberingDefinitions);

			// The bool? overload of WriteValElement keeps all three states: null writes nothing,
			// true writes a bare element, and false writes the element with w:val set to false.
			WriteValElement(writer, "w:keepNext", data.KeepWithNext);
			WriteValElement(writer, "w:keepLines", data.KeepLinesTogether);
			WriteValElement(writer, "w:pageBreakBefore", data.PageBreakBefore);
			WriteValElement(writer, "w:widowControl", data.WidowControl);
			WriteValElement(writer, "w:bidi", data.RightToLeft);
			if (data.SnapToGrid != null)
				WriteValElement(writer, "w:snapToGrid", data.SnapToGrid);

			// When the frame has a border but the paragraph has none of its own, a
			// MultipleBordersData built from the frame border is written in place of the empty
			// paragraph borders. Otherwise the paragraph's own borders are used, and WriteBorders
			// writes nothing if none are set.
			if (textFrameFormat != null && textFrameFormat.Border != null && !data.Borders.HasSomeBorder)
				WriteBorders(writer, new MultipleBordersData(4, textFrameFormat.Border));
			else
				WriteBorders(writer, data.Borders);

			// The frame's background colour is merged into the paragraph shading. If the paragraph
			// has no shading, a new ShadingData carrying only that colour is created; otherwise
			// the existing shading is copied with the colour replaced through SetColor.
			if (textFrameFormat != null &&
				textFrameFormat.BackgroundColor != null)
				WriteShading(writer, data.Shading == null ? new ShadingData(null, null, textFrameFormat.BackgroundColor) : data.Shading.Value.SetColor(textFrameFormat.BackgroundColor.Value));
			else
				WriteShading(writer, data.Shading);

			if (data.Tabs != null && data.Tabs.Count > 0)
				WriteTabs(writer, data.Tabs);

			// This flag and w:suppressLineNumbers below are written only when true. False and null
			// both leave the element out, so no explicit false form is ever produced.
			if (data.SuppressAutoHyphens.GetValueOrDefault())
				writer.WriteElement("w:suppressAutoHyphens");

			WriteValElement(writer, "w:wordWrap", data.WordWrap);
			if (data.SuppressLineNumbers.GetValueOrDefault())
				writer.WriteElement("w:suppressLineNumbers");

			// Both helpers convert point values to twips and omit their element when no relevant
			// value is set.
			WriteSpacing(writer, data, lineSpacingRule);
			WriteIndentation(writer, data);

			WriteValElement(writer, "w:contextualSpacing", data.NoSpaceBetweenParagraphsOfSameStyle);
			WriteValElement(writer, "w:mirrorIndents", data.MirrorIndents);
			WriteHorizontalAlignment(writer, data.Alignment);
			if (data.OutlineLevel != null)
			{
				// OutlineLevel is cast to the enum and mapped to the schema value by
				// OpenXmlConvert.
				writer.WriteStartElement("w:outlineLvl");
				writer.WriteAttribute("w:val", OpenXmlConvert.FromOutlineLevel((OutlineLevel)data.OutlineLevel));
				writer.WriteEndElement();
			}

			// Written only when Collapsed is exactly true. The w15 prefix must be declared by the
			// enclosing part for the output to be well-formed XML.
			if (data.Collapsed == true)
				writer.WriteElement("w15:collapsed");

			// The paragraph mark's run properties are nested inside w:pPr. chEmpty is passed so
			// WriteCharacterFormat can skip the block when the data equals the empty instance.
			if (chFormatData != null)
				WriteCharacterFormat(writer, chFormatData, chEmpty, writeContext.StyleDefinitions.Styles, isParentRowHidden);

			// Section properties come through a callback so that only the paragraph ending a
			// section receives them. They are written after every other paragraph property except
			// the revision.
			if (writeSectionProperties != null)
				writeSectionProperties(writer);

			// w:pPrChange carries the revision attributes followed by a complete w:pPr for the
			// earlier formatting. The nested call passes null for the section callback, character
			// format, cnfStyle, frame data and revision, so it writes only plain paragraph
			// properties and cannot recurse again. A missing line-spacing rule in the old data
			// falls back to the enum's default value.
			if (paragraphFormatRevision != null)
			{
				writer.WriteStartElement("w:pPrChange");
				WriteRevisionAttributes(writer, paragraphFormatRevision);
				var oldData = OpenXmlUtilities.GetFormatData<ParagraphFormatData>(paragraphFormatRevision);
				WriteParagraphFormat(writer, oldData, oldData.LineSpacingRule.GetValueOrDefault(), paragraphFormatRevision.listFormatData, null, writeContext, null, null, false, null, null, null);
				writer.WriteEndElement();
			}

			writer.WriteEndElement();
		}

		#endregion

		#region Write CharacterFormat

		/// <exclude/>
		public static void WriteCharacterFormat(XWriter writer, CharacterFormatData formatData, CharacterFormatData empty, IDictionary<Style, string> styleToStyleId, bool isParentRowHidden)
		{
			// When formatData equals the empty instance and the row is not hidden, no w:rPr is
			// emitted at all. A hidden parent row forces the block to be written so that w:vanish
			// can be set.
			if (formatData == empty && !isParentRowHidden)
				return;

			writer.WriteStartElement("w:rPr");

			// A paragraph-mark revision becomes an element named from its revision type, such as
			// w:ins, and carries the usual revision attributes.
			if (formatData.ParagraphRevision != null)
				WriteRevision(writer, "w:" + OpenXmlConvert.FromRevisionType(formatData.ParagraphRevision.RevisionType), formatData.ParagraphRevision);

			if (formatData.Style != null && !formatData.Style.Default)
				WriteValElement(writer, "w:rStyle", styleToStyleId[formatData.Style]);

			if (formatData.Fonts != null)
				WriteFonts(writer, (FontsData)formatData.Fonts);

			// Bold is written to both w:b and w:bCs, and Size below to both w:sz and w:szCs, so
			// complex-script text is formatted the same way. Italic goes only to w:i.
			WriteValElement(writer, "w:b", formatData.Bold);
			WriteValElement(writer, "w:bCs", formatData.Bold);
			WriteValElement(writer, "w:i", formatData.Italic);
			WriteValElement(writer, "w:caps", formatData.AllCaps);
			WriteValElement(writer, "w:smallCaps", formatData.SmallCaps);
			WriteValElement(writer, "w:strike", formatData.Strikethrough);
			WriteValElement(writer, "w:dstrike", formatData.DoubleStrikethrough);
			// A hidden parent row always writes w:vanish as true, whatever Hidden holds.
			WriteValElement(writer, "w:vanish", isParentRowHidden ? true : formatData.Hidden);
			WriteValElement(writer, "w:color", formatData.FontColor != null ? OpenXmlConvert.FromColor((Color)formatData.FontColor) : null);
			// The factor scales points to the unit the element expects. Spacing uses twips, so
			// 1.5pt gives 30; kerning, position and size use half-points, so 11pt gives 22.
			// Results are rounded by ToInt32.
			WriteValElement(writer, "w:spacing", formatData.Spacing, 20);
			WriteValElement(writer, "w:w", formatData.Scaling);
			WriteValElement(writer, "w:kern", formatData.Kerning, 2);
			WriteValElement(writer, "w:position", formatData.Position, 2);
			WriteValElement(writer, "w:sz", formatData.Size, 2);
			WriteValElement(writer, "w:szCs", formatData.Size, 2);
			if (formatData.HighlightColor != null)
				WriteValElement(writer, "w:highlight", OpenXmlConvert.FromHighlightColor(formatData.HighlightColor.Value));
			if (formatData.UnderlineStyle != null || formatData.UnderlineColor != null)
				WriteRunUnderline(writer, formatData);
			if (formatData.Border != null)
				WriteSingleBorder(writer, "w:bdr", (SingleBorder)formatData.Border);
			WriteShading(writer, formatData.Shading);
			WriteValElement(writer, "w:vertAlign", GetVerticalAlignment(formatData.Subscript, formatData.Superscript));
			WriteValElement(writer, "w:rtl", formatData.RightToLeft);
			WriteValElement(writer, "w:cs", formatData.ComplexScript);
			// w:lang is written when at least one language is present; the invariant culture
			// counts as no language. Each attribute is added independently, with w:val taking the
			// culture name, for example "en-US".
			if ((formatData.Language != null && formatData.Language != CultureInfo.InvariantCulture) || !String.IsNullOrEmpty(formatData.ComplexScriptLanguage) || !String.IsNullOrEmpty(formatData.EastAsianLanguage))
			{
				writer.WriteStartElement("w:lang");
				if (formatData.Language != null && formatData.Language != CultureInfo.InvariantCulture)
					writer.WriteAttribute("w:val", formatData.Language.Name);
				if (!String.IsNullOrEmpty(formatData.ComplexScriptLanguage))
					writer.WriteAttribute("w:bidi", formatData.ComplexScriptLanguage);
				if (!String.IsNullOrEmpty(formatData.EastAsianLanguage))
					writer.WriteAttribute("w:eastAsia", formatData.EastAsianLanguage);
				writer.WriteEndElement();
			}
			// These effect properties are held as ready-made XML fragments and passed straight
			// through in this fixed order.
			writer.WriteRaw(formatData.Glow);
			writer.WriteRaw(formatData.Shadow);
			writer.WriteRaw(formatData.Reflection);
			writer.WriteRaw(formatData.TextOutline);
			writer.WriteRaw(formatData.TextFill);
			writer.WriteRaw(formatData.Props3D);

			WriteValElement(writer, "w:noProof", formatData.NoProof);
			WriteValElement(writer, "w:specVanish", formatData.SpecVanish);

			// The nested call writes the earlier run properties inside w:rPrChange using the same
			// empty instance and row flag. Recursion stops when the old data carries no
			// FormatRevision of its own.
			if (formatData.FormatRevision != null)
			{
				writer.WriteStartElement("w:rPrChange");
				WriteRevisionAttributes(writer, formatData.FormatRevision);
				WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(formatData.FormatRevision), empty, styleToStyleId, isParentRowHidden);
				writer.WriteEndElement();
			}

			writer.WriteEndElement();
		}

		#endregion

		#region CompleteTableFormat

		/// <exclude/>
		public static void WriteTableFormat(XWriter writer, Table table, TableFormat format, TableFormatData data, IDictionary<Style, string> styleToStyleId, bool tableStyle, bool isRevisionFormat = false)
		{
			// tableStyle is true when writing a table style definition; only then are the band
			// sizes written. isRevisionFormat marks the nested call made for w:tblPrChange.
			writer.WriteStartElement("w:tblPr");

			if (data.Style != null && !data.Style.Default)
				WriteValElement(writer, "w:tblStyle", styleToStyleId[data.Style]);

			WriteValElement(writer, "w:bidiVisual", data.RightToLeft);

			if (tableStyle)
			{
				WriteValElement(writer, "w:tblStyleRowBandSize", data.RowBandSize);
				WriteValElement(writer, "w:tblStyleColBandSize", data.ColumnBandSize);
			}

			// Positioning data is present only for floating tables and becomes w:tblpPr,
			// optionally followed by w:tblOverlap.
			if (data.Positioning != null)
				WriteTablePositioning(writer, (TablePositioningData)data.Positioning);

			if (data.PreferredWidth != null)
				WriteTableWidth(writer, "w:tblW", (TableWidth)data.PreferredWidth);

			WriteHorizontalAlignment(writer, data.Alignment);

			// Cell spacing and left indent are stored in points and written as point-unit table
			// widths through WritePointTableWidth.
			if (data.DefaultCellSpacing != null)
				WritePointTableWidth(writer, "w:tblCellSpacing", (double)data.DefaultCellSpacing);

			if (data.IndentFromLeft != null)
				WritePointTableWidth(writer, "w:tblInd", (double)data.IndentFromLeft);

			WriteTableBorders(writer, data, table, format);

			WriteShading(writer, data.Shading);

			// true maps to "autofit" and false to "fixed"; null writes nothing.
			if (data.AutomaticallyResizeToFitContents != null)
				writer.WriteElement("w:tblLayout", "w:type", data.AutomaticallyResizeToFitContents.Value ? "autofit" : "fixed");

			WriteTableCellMargin(writer, "w:tblCellMar", data.DefaultCellPadding);

			// Caption and description are skipped individually when empty, because the string
			// overload of WriteValElement ignores empty values.
			if (table != null && table.HasMetadata)
			{
				WriteValElement(writer, "w:tblCaption", table.Metadata.Title);
				WriteValElement(writer, "w:tblDescription", table.Metadata.Description);
			}

			// The nested call passes isRevisionFormat as true, so it never writes another
			// w:tblPrChange, and passes tableStyle as false, so band sizes are left out of the
			// earlier format.
			if (data.FormatRevision != null && !isRevisionFormat)
			{
				TableFormatRevision formatRevision = data.FormatRevision;
				writer.WriteStartElement("w:tblPrChange");
				WriteRevisionAttributes(writer, formatRevision);
				WriteTableFormat(writer, table, formatRevision.TableFormat, OpenXmlUtilities.GetFormatData<TableFormatData>(formatRevision), styleToStyleId, false, true);
				writer.WriteEndElement();
			}

			// w:tblLook is written whenever any style is set, default or not, and it comes after
			// w:tblPrChange.
			if (data.Style != null)
				WriteTableLook(writer, data.StyleOptions);

			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WriteTableOverrideFormat(XWriter writer, TableOverrideFormat format, TableOverrideFormatData data)
		{
			// Holds table-level overrides for a single row. format is used directly for border
			// mapping, so it must not be null here, unlike in WriteTableFormat.
			writer.WriteStartElement("w:tblPrEx");

			WriteTableLevelBorders(writer, data, format);

			WriteTableCellMargin(writer, "w:tblCellMar", data.DefaultCellPadding);

			writer.WriteEndElement();
		}
		#endregion

		#region CompleteTableRowFormat

		/// <exclude/>
		public static void WriteTableRowFormat(XWriter writer, TableRowFormatData formatData, TableRowFormatData empty, string cnfStyle, bool isRevisionFormat = false)
		{
			// Nothing is written when the data equals the empty instance and there is no cnfStyle.
			// A non-empty cnfStyle alone is enough to produce w:trPr.
			if (formatData == empty && String.IsNullOrEmpty(cnfStyle))
				return;

			writer.WriteStartElement("w:trPr");

			if (!String.IsNullOrEmpty(cnfStyle))
			{
				WriteValElement(writer, "w:cnfStyle", cnfStyle);
			}

			WriteValElement(writer, "w:gridBefore", formatData.GridBefore);
			WriteValElement(writer, "w:gridAfter", formatData.GridAfter);
			if (formatData.WBefore != null)
				WriteTableWidth(writer, "w:wBefore", (TableWidth)formatData.WBefore);
			if (formatData.WAfter != null)
				WriteTableWidth(writer, "w:wAfter", (TableWidth)formatData.WAfter);
			// The model stores the permission and the schema stores its negation:
			// AllowBreakAcrossPages true writes w:cantSplit with val false, and false writes a
			// bare w:cantSplit.
			if (formatData.AllowBreakAcrossPages != null)
				WriteValElement(writer, "w:cantSplit", !(bool)formatData.AllowBreakAcrossPages);
			if (formatData.Height != null)
				WriteTableRowHeight(writer, (TableRowHeight)formatData.Height);
			if (formatData.Hidden != null)
				WriteValElement(writer, "w:hidden", (bool)formatData.Hidden);
			WriteValElement(writer, "w:tblHeader", formatData.RepeatOnEachPage);
			// Inserted maps to w:ins; every other revision type is written as w:del.
			if (formatData.RowRevision != null)
				WriteRevision(writer, (formatData.RowRevision.RevisionType == RevisionType.Inserted) ? "w:ins" : "w:del", formatData.RowRevision);

			if (formatData.RowFormatRevision != null && !isRevisionFormat)
			{
				TableRowFormatRevision formatRevision = formatData.RowFormatRevision;
				writer.WriteStartElement("w:trPrChange");
				WriteRevisionAttributes(writer, formatRevision);
				// The nested call gets no cnfStyle and isRevisionFormat true. If the earlier data
				// equals empty, it returns at once and w:trPrChange holds only its attributes.
				WriteTableRowFormat(writer, OpenXmlUtilities.GetFormatData<TableRowFormatData>(formatRevision), empty, null, true);
				writer.WriteEndElement();
			}

			writer.WriteEndElement();
		}

		#endregion

		#region CompleteTableCellFormat

		/// <exclude/>
		public static void WriteTableCellFormat(XWriter writer, TableCell cell, TableCellFormat format, TableCellFormatData data, MergeState? mergeState,
			 TableCellFormatData emptyTableCellFormatData, string cnfStyle, bool isRevisionFormat = false)
		{
			// The early return needs mergeState to be present, with no vertical merge and a span
			// of at most one. A null mergeState, as in the nested revision call, always produces a
			// w:tcPr block.
			if (data == emptyTableCellFormatData && mergeState != null && (mergeState.Value.VMerge == Merge.None &&
				 mergeState.Value.GridSpan <= 1) && String.IsNullOrEmpty(cnfStyle))
				return;

			writer.WriteStartElement("w:tcPr");

			if (!String.IsNullOrEmpty(cnfStyle))
			{
				WriteValElement(writer, "w:cnfStyle", cnfStyle);
			}

			// A cell that continues a vertical merge gets only its span, w:vMerge and borders.
			// Width, shading, margins, direction and alignment are left out for it.
			if (mergeState != null && mergeState.Value.VMerge == Merge.Continue)
			{
				if (mergeState.Value.GridSpan > 1)
					WriteValElement(writer, "w:gridSpan", mergeState.Value.GridSpan);
				WriteVerticalMerge(writer, mergeState.Value.VMerge);
				if (data.Borders.HasSomeBorder)
					WriteBorders(writer, "w:tcBorders", (format ?? cell.CellFormat).Borders, data.Borders, false);
			}
			else
			{
				if (data.PreferredWidth != null)
					WriteTableWidth(writer, "w:tcW", (TableWidth)data.PreferredWidth);
				if (mergeState != null)
				{
					if (mergeState.Value.GridSpan > 1)
						WriteValElement(writer, "w:gridSpan", mergeState.Value.GridSpan);
					WriteVerticalMerge(writer, mergeState.Value.VMerge);
				}
				if (data.Borders.HasSomeBorder)
					WriteBorders(writer, "w:tcBorders", (format ?? cell.CellFormat).Borders, data.Borders, false);
				WriteShading(writer, data.Shading);
				// The model's WrapText is inverted to the schema's w:noWrap: WrapText false writes
				// a bare w:noWrap.
				if (data.WrapText != null)
					WriteValElement(writer, "w:noWrap", !(bool)data.WrapText);
				WriteTableCellMargin(writer, "w:tcMar", data.Padding);
				if (data.TextDirection != null)
					WriteValElement(writer, "w:textDirection", OpenXmlConvert.FromTableCellTextDirection((TableCellTextDirection)data.TextDirection));
				WriteValElement(writer, "w:tcFitText", data.FitText);
				if (data.VerticalAlignment != null)
					WriteValElement(writer, "w:vAlign", OpenXmlConvert.FromVerticalAlignment((VerticalAlignment)data.VerticalAlignment));
				WriteValElement(writer, "w:hideMark", data.HideMark);
			}

			// Inserted cells write w:cellIns; any other revision type writes w:cellDel.
			if (data.CellRevision != null)
				WriteRevision(writer, (data.CellRevision.RevisionType == RevisionType.Inserted) ? "w:cellIns" : "w:cellDel", data.CellRevision);

			if (data.CellFormatRevision != null && !isRevisionFormat)
			{
				TableCellFormatRevision formatRevision = data.CellFormatRevision;
				writer.WriteStartElement("w:tcPrChange");
				WriteRevisionAttributes(writer, formatRevision);
				// The nested call passes a null mergeState, so span and merge are not repeated and
				// the w:tcPr wrapper is always written. isRevisionFormat stops further recursion.
				WriteTableCellFormat(writer, cell, formatRevision.CellFormat, OpenXmlUtilities.GetFormatData<TableCellFormatData>(formatRevision), null, emptyTableCellFormatData, null, true);
				writer.WriteEndElement();
			}

			writer.WriteEndElement();
		}
		#endregion

		#region Write Revision

		/// <summary>
		/// Writes an empty marker element whose only content is the revision attributes.
		/// </summary>
		private static void WriteRevision(XWriter writer, string revisionElement, Revision revision)
		{
			writer.WriteStartElement(revisionElement);
			WriteRevisionAttributes(writer, revision);
			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WriteRevisionAttributes(XWriter writer, Revision revision)
		{
			// w:id is always written. Author is written when non-null, and the date only when it
			// is not default(DateTime). The date is converted to UTC and formatted to whole
			// seconds with a trailing Z.
			writer.WriteAttribute("w:id", revision.Id);
			if (revision.Author != null)
				writer.WriteAttribute("w:author", revision.Author);
			if (revision.Date != default(DateTime))
				writer.WriteAttribute("w:date", revision.Date.ToUniversalTime().ToString(@"yyyy-MM-dd'T'HH:mm:ss'Z'"));
		}

		#endregion

		#region WriteDocBodySectionProperty

		/// <exclude/>
		public static void WritePageSize(XWriter writer, PageSetup pageSetup)
		{
			writer.WriteStartElement("w:pgSz");

			// Width and height are always written in twips, for example a 612pt width becomes w:w
			// 12240.
			writer.WriteAttribute("w:w", ToTwip(pageSetup.PageWidth));
			writer.WriteAttribute("w:h", ToTwip(pageSetup.PageHeight));

			// Portrait is omitted because it is the schema default. The paper code is written as
			// the integer value of paperType only when one is set.
			if (pageSetup.Orientation != Orientation.Portrait)
				writer.WriteAttribute("w:orient", OpenXmlConvert.FromOrientation(pageSetup.Orientation));

			if (pageSetup.paperType != null)
				writer.WriteAttribute("w:code", (int)pageSetup.paperType);

			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WriteMargins(XWriter writer, PageMargins pageMargins)
		{
			writer.WriteStartElement("w:pgMar");

			// All seven margins are always written in twips, including zero values.
			writer.WriteAttribute("w:top", ToTwip(pageMargins.Top));
			writer.WriteAttribute("w:right", ToTwip(pageMargins.Right));
			writer.WriteAttribute("w:bottom", ToTwip(pageMargins.Bottom));
			writer.WriteAttribute("w:left", ToTwip(pageMargins.Left));
			writer.WriteAttribute("w:header", ToTwip(pageMargins.Header));
			writer.WriteAttribute("w:footer", ToTwip(pageMargins.Footer));
			writer.WriteAttribute("w:gutter", ToTwip(pageMargins.Gutter));

			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WritePageBorders(XWriter writer, PageSetup pageSetup)
		{
			// Page borders are written only when at least one border slot is set.
			if (!pageSetup.pageBordersData.HasSomeBorder)
				return;

			writer.WriteStartElement("w:pgBorders");

			// Without border options the zOrder and display attributes are omitted, and the offset
			// is still written as "page". With options, "back" is written only when borders are
			// not always in front, and display is written only when firstPage is set.
			if (pageSetup.HasPageBorderOptions && !pageSetup.PageBorders.AlwaysDisplayInFront)
				writer.WriteAttribute("w:zOrder", "back");

			if (pageSetup.HasPageBorderOptions && pageSetup.PageBorders.firstPage != null)
				writer.WriteAttribute("w:display", pageSetup.PageBorders.firstPage == true ? "firstPage" : "notFirstPage");

			if (!pageSetup.HasPageBorderOptions || pageSetup.PageBorders.MeasureFromEdgeOfPage)
				writer.WriteAttribute("w:offsetFrom", "page");

			// Uses the paragraph set of supported border types, matching slots to types by
			// position.
			WriteBorders(writer, pageSetup.pageBordersData, ParagraphFormat.supportedBorderTypes, false);

			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WriteLineNumberOptions(XWriter writer, PageSetup pageSetup)
		{
			// Line numbering is written only when a restart setting is chosen.
			if (pageSetup.LineNumberRestartSetting == LineNumberRestartSetting.None)
				return;

			writer.WriteStartElement("w:lnNumType");

			// w:start is written as LineStartingNumber minus one, so a starting number of 5
			// becomes 4, and the default 1 is omitted. The restart attribute is left out for
			// NewPage.
			writer.WriteAttribute("w:countBy", pageSetup.LineNumberCountBy);
			if (pageSetup.LineStartingNumber != 1)
				writer.WriteAttribute("w:start", pageSetup.LineStartingNumber - 1);
			if (pageSetup.LineNumberDistanceFromText != 0)
				writer.WriteAttribute("w:distance", ToTwip(pageSetup.LineNumberDistanceFromText));
			if (pageSetup.LineNumberRestartSetting != LineNumberRestartSetting.NewPage)
				writer.WriteAttribute("w:restart", OpenXmlConvert.FromLineNumberRestartSetting(pageSetup.LineNumberRestartSetting));

			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WritePageNumberType(XWriter writer, PageSetup pageSetup)
		{
			// The element is written only when a number style or a starting number is set. The
			// chapter attributes are written only when IncludeChapterNumber is true, and the
			// hyphen separator is omitted.
			if (pageSetup.PageNumberStyle != NumberStyle.None || pageSetup.PageStartingNumber != null)
			{
				writer.WriteStartElement("w:pgNumType");

				if (pageSetup.PageNumberStyle != NumberStyle.None)
					writer.WriteAttribute("w:fmt", NumberingPartWriter.ConvertFromNumberStyle(pageSetup.PageNumberStyle));
				if (pageSetup.PageStartingNumber != null)
					writer.WriteAttribute("w:start", (int)pageSetup.PageStartingNumber);
				if (pageSetup.IncludeChapterNumber)
				{
					writer.WriteAttribute("w:chapStyle", pageSetup.ChapterHeadingStyleIndex);
					if (pageSetup.ChapterSeparatorType != ChapterSeparatorType.Hyphen)
						writer.WriteAttribute("w:chapSep", OpenXmlConvert.FromChapterSeparatorType(pageSetup.ChapterSeparatorType));
				}

				writer.WriteEndElement();
			}
		}

		/// <exclude/>
		public static void WritePageColumns(XWriter writer, TextColumnCollection textColumnCollection)
		{
			// w:num is written only for more than one column. Evenly spaced columns need only the
			// shared spacing. Otherwise w:equalWidth is false and each column gets its own w:col,
			// with its width omitted when zero or less.
			writer.WriteStartElement("w:cols");

			if (textColumnCollection.Count > 1)
				writer.WriteAttribute("w:num", textColumnCollection.Count);
			if (textColumnCollection.LineBetween)
				writer.WriteAttribute("w:sep", textColumnCollection.LineBetween);
			if (textColumnCollection.EvenlySpaced)
				writer.WriteAttribute("w:space", ToTwip(textColumnCollection.SpaceAfter));
			else
			{
				writer.WriteAttribute("w:equalWidth", false);
				foreach (TextColumn column in textColumnCollection)
				{
					writer.WriteStartElement("w:col");
					if (column.Width > 0)
						writer.WriteAttribute("w:w", ToTwip(column.Width));
					writer.WriteAttribute("w:space", ToTwip(column.SpaceAfter));
					writer.WriteEndElement();
				}
			}

			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WriteHeaderFooterReference(XWriter writer, bool isHeader, string type, string rId)
		{
			// Links a section to a header or footer part. type is the header/footer kind string,
			// and rId must name a relationship in the part's relationships.
			writer.WriteStartElement(isHeader ? "w:headerReference" : "w:footerReference");

			writer.WriteAttribute("w:type", type);
			writer.WriteAttribute("r:id", rId);

			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WriteXmlDeclaration(XWriter writer, string declaration)
		{
			// OpenXml declarations are in fomat: key="value"
			// So the first item has key, next item has value and so on.
			IEnumerator<string> en = ((IEnumerable<string>)declaration.Split(new string[] { "\r\n", "=" }, StringSplitOptions.None)).GetEnumerator();
			// Splitting on both CRLF and "=" yields alternating keys and quoted values. Each value
			// has its first and last characters removed, so `a="b"` becomes attribute a with value
			// b. The split must give an even count of items, and every value must be at least two
			// characters long.
			while (en.MoveNext())
			{
				string key = en.Current;
				// Move to the next item.
				en.MoveNext();
				string value = en.Current;
				writer.WriteAttribute(key, value.Substring(1, value.Length - 2));
			}
		}

		/// <exclude/>
		public static void WriteRelationship(XWriter writer, string id, string target, string type, bool isExternal)
		{
			// TargetMode External is added only for links that point outside the package; internal
			// targets omit the attribute.
			writer.WriteStartElement("Relationship");
			writer.WriteAttribute("Id", id);
			writer.WriteAttribute("Type", type);
			writer.WriteAttribute("Target", target);
			if (isExternal)
				writer.WriteAttribute("TargetMode", "External");
			writer.WriteEndElement();
		}
		#endregion

		#region WriteRun

		/// <exclude/>
		public static void WriteRunText(XWriter writer, string text, bool instrText, bool deletedText)
		{
			// Text is split at every character in OpenXmlUtilities.textSeparators. A soft hyphen
			// becomes w:softHyphen and a non-breaking hyphen becomes w:noBreakHyphen; any other
			// separator only ends the current text piece. For example, "ab", a soft hyphen, then
			// "cd" writes w:t "ab", w:softHyphen, w:t "cd".
			int start = 0;
			int length = 0;
			int index;
			while (start < text.Length && (index = text.IndexOfAny(OpenXmlUtilities.textSeparators, start)) >= 0)
			{
				length = index - start;
				// Two adjacent separators, or a separator at the very start, give a zero-length
				// piece here and so an empty text element.
				WriteRunTextInternal(writer, text.Substring(start, length), instrText, deletedText);
				switch (text[index])
				{
					case '\u00AD': writer.WriteElement("w:softHyphen"); break;
					case '‑': writer.WriteElement("w:noBreakHyphen"); break;
				}
				start = index + 1;
			}
			// Writes whatever follows the last separator; nothing is written when the text ends
			// with a separator.
			length = text.Length - start;
			if (length > 0)
				WriteRunTextInternal(writer, text.Substring(start, length), instrText, deletedText);
		}

		/// <summary>
		/// instrText takes precedence over deletedText when both are true. The preserve flag is
		/// needed only when the piece starts or ends with whitespace.
		/// </summary>
		private static void WriteRunTextInternal(XWriter writer, string text, bool instrText, bool deletedText)
		{
			// Start writing open element.
			if (instrText)
				writer.WriteStartElement("w:instrText");
			else if (deletedText)
				writer.WriteStartElement("w:delText");
			else
				writer.WriteStartElement("w:t");

			// Writes the beginning space is preserved flag.
			if (text.Length > 0 && (char.IsWhiteSpace(text[0]) || char.IsWhiteSpace(text[text.Length - 1])))
				writer.WriteAttribute("xml:space", "preserve");

			// Writes the actual content.
			writer.WriteContent(text);

			// Writes end element.
			writer.WriteEndElement();
		}

		/// <summary>
		/// A null note writes nothing. A custom mark is written as ordinary run text; otherwise the
		/// reference element matches the note type.
		/// </summary>
		private static void WriteNoteMark(XWriter writer, Note note)
		{
			if (note != null)
			{
				if (!String.IsNullOrEmpty(note.CustomMark))
					WriteRunText(writer, note.CustomMark, false, false);
				else if (note.NoteType == NoteType.Footnote)
					writer.WriteElement("w:footnoteRef");
				else
					writer.WriteElement("w:endnoteRef");
			}
		}

		/// <exclude/>
		public static void WriteInlineCharacter(XWriter writer, SpecialCharacter inlineCharacter)
		{
			switch (inlineCharacter.CharacterType)
			{
				case SpecialCharacterType.Tab: writer.WriteElement("w:tab"); break;
				case SpecialCharacterType.LineBreak:
				case SpecialCharacterType.PageBreak:
				case SpecialCharacterType.ColumnBreak:
					writer.WriteStartElement("w:br");
					// A plain line break is a bare w:br; page and column breaks add a w:type
					// attribute.
					if (inlineCharacter.CharacterType != SpecialCharacterType.LineBreak)
						writer.WriteAttribute("w:type", OpenXmlConvert.FromInlineCharacterTypeToBreakType(inlineCharacter.CharacterType));
					writer.WriteEndElement();
					break;
				case SpecialCharacterType.Separator: writer.WriteElement("w:separator"); break;
				case SpecialCharacterType.ContinuationSeparator: writer.WriteElement("w:continuationSeparator"); break;
				// The note mark finds its enclosing Note by walking up the parents. If there is
				// none, the cast yields null and nothing is written.
				case SpecialCharacterType.NoteMark: WriteNoteMark(writer, ElementUtilities.GetParentOfType(inlineCharacter, ElementType.Note) as Note); break;
				case SpecialCharacterType.CarriageReturn: writer.WriteElement("w:cr"); break;
			}
		}

		#endregion

		#region Write Table Grid

		/// <exclude/>
		public static void WriteTableGrid(XWriter writer, TableColumnCollection columns, TableColumnCollectionRevision columnRevision)
		{
			// A table with no columns gets no w:tblGrid at all.
			if (columns.Count == 0)
				return;

			writer.WriteStartElement("w:tblGrid");
			foreach (TableColumn column in columns)
				WriteTableColumn(writer, column);

			// The grid change is written inside w:tblGrid, after its columns. The nested grid is
			// given a null revision so it cannot recurse again.
			WriteTableColumnCollectionChangeRevision(writer, columnRevision);
			writer.WriteEndElement();
		}

		/// <exclude/>
		public static void WriteTableColumnCollectionChangeRevision(XWriter writer, TableColumnCollectionRevision revision)
		{
			// The grid change is skipped when there is no revision or the revision lists no
			// columns.
			if (revision == null || revision.Columns.Count == 0)
				return;

			writer.WriteStartElement("w:tblGridChange");
			writer.WriteAttribute("w:id", revision.Id);
			WriteTableGrid(writer, revision.Columns, null);
			writer.WriteEndElement();
		}

		#endregion

		#region Helper Methods

		/// <exclude/>
		public static Field ConvertHyperlinkToField(Hyperlink hyperlink)
		{
			// The instruction text is the address with optional \o and \t switches. Each display
			// inline is cloned into the field result, so the hyperlink keeps its own inlines.
			Field field = new Field(hyperlink.Document, FieldType.Hyperlink, GetHyperlinkFieldInstructionText(hyperlink));
			foreach (Inline inline in hyperlink.DisplayInlines)
				field.ResultInlines.Add(inline.Clone(true));
			return field;
		}

		/// <exclude/>
		public static string GetImageContentType(PictureFormat format)
		{
			// Maps a picture format to its MIME content type, for example Emf gives "image/x-emf".
			// Any other format throws InvalidOperationException.
			string stype;
			switch (format)
			{
				case PictureFormat.Jpeg: stype = @"jpeg"; break;
				case PictureFormat.Gif: stype = @"gif"; break;
				case PictureFormat.Png: stype = @"png"; break;
				case PictureFormat.Tiff: stype = @"tiff"; break;
				case PictureFormat.Emf: stype = @"x-emf"; break;
				case PictureFormat.Wmf: stype = @"x-wmf"; break;
			    case PictureFormat.Svg: stype = @"svg+xml"; break;
				default: throw new InvalidOperationException(@"Unknown format.");
			}
			return @"image/" + stype;
		}

		/// <exclude/>
		public static bool IsFirstSectionOrNoInherit(Section section, HeaderFooterType hfType)
		{
			// Returns true when no section before this one defines a header or footer of hfType;
			// the scan stops on reaching the section itself. For example, for the third section it
			// returns false if the first or second section has one.
			foreach (Section sectionTemp in section.ParentCollection)
			{
				if (sectionTemp == section)
					break;
				if (sectionTemp.HeadersFooters[hfType] != null)
					return false;
			}
			return true;
		}

		#endregion

		#region Helpers

		#region Write Element Of Specific Type

		/// <exclude/>
		public static void WriteValElement(XWriter writer, string elementName, bool? value)
		{
			// null writes nothing, true writes a bare element, and false writes w:val set to
			// false.
			if (value != null)
			{
				writer.WriteStartElement(elementName);
				if (!(bool)value)
					writer.WriteAttribute("w:val", false);
				writer.WriteEndElement();
			}
		}

		/// <exclude/>
		public static void WriteValElement(XWriter writer, string elementName, int? value)
		{
			// null writes nothing; otherwise the integer is written as w:val.
			if (value != null)
				writer.WriteElement(elementName, "w:val", (int)value);
		}

		/// <exclude/>
		public static void WriteValElement(XWriter writer, string elementName, string value)
		{
			// Null and empty strings are both skipped, which lets callers pass values that may be
			// empty without checking.
			if (!String.IsNullOrEmpty(value))
				writer.WriteElement(elementName, "w:val", value);
		}

		/// <summary>
		/// Multiplies the point value by factor and rounds it with ToInt32 before writing it.
		/// </summary>
		private static void WriteValElement(XWriter writer, string elementName, double? value, int factor)
		{
			if (value != null)
				writer.WriteElement(elementName, "w:val", ToInt32((double)value * factor));
		}

		#endregion

		#region Write DocumentFormatting

		/// <summary>
		/// w:val falls back to "clear" when no pattern name is stored. Pattern is written as
		/// w:color and Background as w:fill, each only when set.
		/// </summary>
		private static void WriteShading(XWriter writer, ShadingData? shading)
		{
			if (shading == null)
				return;

			writer.WriteStartElement("w:shd");

			writer.WriteAttribute("w:val", String.IsNullOrEmpty(shading.Value.Val) ? "clear" : shading.Value.Val);
			if (shading.Value.Pattern != null)
				writer.WriteAttribute("w:color", OpenXmlConvert.FromColor(shading.Value.Pattern.Value));
			if (shading.Value.Background != null)
				writer.WriteAttribute("w:fill", OpenXmlConvert.FromColor(shading.Value.Background.Value));

			writer.WriteEndElement();
		}

		/// <summary>
		/// Empty font data writes nothing. Each script slot is written only when it is non-empty.
		/// </summary>
		private static void WriteFonts(XWriter writer, FontsData fontsData)
		{
			if (fontsData.IsEmpty)
				return;

			writer.WriteStartElement("w:rFonts");

			if (fontsData.Hint != null)
				writer.WriteAttribute("w:hint", OpenXmlConvert.FromFontHint(fontsData.Hint.Value));
			if (!String.IsNullOrEmpty(fontsData.ASCII))
				writer.WriteAttribute("w:ascii", fontsData.ASCII);
			if (!String.IsNullOrEmpty(fontsData.EastAsian))
				writer.WriteAttribute("w:eastAsia", fontsData.EastAsian);
			if (!String.IsNullOrEmpty(fontsData.HighANSI))
				writer.WriteAttribute("w:hAnsi", fontsData.HighANSI);
			if (!String.IsNullOrEmpty(fontsData.CS))
				writer.WriteAttribute("w:cs", fontsData.CS);

			writer.WriteEndElement();
		}

		private static void WriteTabs(XWriter writer, TabStopCollectionData tabsData)
		{
			writer.WriteStartElement("w:tabs");
			foreach (TabStop tabStop in tabsData)
				WriteTab(writer, tabStop);
			writer.WriteEndElement();
		}

		private static void WriteTab(XWriter writer, TabStop tabStop)
		{
			writer.WriteStartElement("w:tab");

			// The position is converted from points to twips, so 36pt gives 720. The leader is
			// omitted when it is None.
			writer.WriteAttribute("w:pos", ToInt32(tabStop.Position * 20));
			writer.WriteAttribute("w:val", OpenXmlConvert.FromTabStopAlignment(tabStop.Alignment));
			if (tabStop.Leader != TabStopLeader.None)
				writer.WriteAttribute("w:leader", OpenXmlConvert.FromTabStopLeader(tabStop.Leader));

			writer.WriteEndElement();
		}

		/// <summary>
		/// w:ilvl is always written. w:numId is written only when a numbering instance is set, and
		/// the instance is mapped to its id by numberingDefinitions.
		/// </summary>
		private static void WriteNumberingDefinitionInstanceReference(XWriter writer, ListFormatData numPr, NumberingDefinitionsOut numberingDefinitions)
		{
			if (numPr == null)
				return;

			writer.WriteStartElement("w:numPr");
			writer.WriteElementValueAttribute("w:ilvl", numPr.Ilvl);
			if (numPr.Num != null)
				writer.WriteElementValueAttribute("w:numId", numberingDefinitions.GetNumId(numPr.Num));
			writer.WriteEndElement();
		}

		/// <summary>
		/// Paragraph borders are written as w:pBdr using the paragraph set of supported border
		/// types.
		/// </summary>
		private static void WriteBorders(XWriter writer, MultipleBordersData data)
		{
			if (data.HasSomeBorder)
				WriteBorders(writer, "w:pBdr", data, ParagraphFormat.supportedBorderTypes, true);
		}

		/// <summary>
		/// Walks the supported types of the MultipleBorders object and uses GetIndex to find each
		/// type's slot in bordersData, so the data layout may differ from the order of the types.
		/// </summary>
		private static void WriteBorders(XWriter writer, string bordersElementName, MultipleBorders borders, MultipleBordersData bordersData, bool isParagraph)
		{
			if (!bordersData.HasSomeBorder)
				return;

			writer.WriteStartElement(bordersElementName);

			foreach (SingleBorderType type in borders.SupportedBorderTypes)
			{
				SingleBorder? border = bordersData[borders.GetIndex(type, true)];
				if (border != null)
					WriteSingleBorder(writer, OpenXmlConvert.FromSingleBorderType(type, isParagraph), (SingleBorder)border);
			}

			writer.WriteEndElement();
		}

		private static void WriteBorders(XWriter writer, string bordersElementName, MultipleBordersData bordersData, IList<SingleBorderType> supportedBorderTypes, bool isParagraph)
		{
			if (!bordersData.HasSomeBorder)
				return;

			writer.WriteStartElement(bordersElementName);
			WriteBorders(writer, bordersData, supportedBorderTypes, isParagraph);
			writer.WriteEndElement();
		}

		/// <summary>
		/// Unlike the overload above, slot i of bordersData is paired with supportedBorderTypes[i],
		/// so the data must be laid out in that list's order.
		/// </summary>
		private static void WriteBorders(XWriter writer, MultipleBordersData bordersData, IList<SingleBorderType> supportedBorderTypes, bool isParagraph)
		{
			for (int i = 0; i < supportedBorderTypes.Count; i++)
			{
				SingleBorder? border = bordersData[i];
				if (border != null)
					WriteSingleBorder(writer, OpenXmlConvert.FromSingleBorderType(supportedBorderTypes[i], isParagraph), (SingleBorder)border);
			}
		}

		/// <summary>
		/// A stored raw style string takes precedence over the mapped enum. A None border writes
		/// only w:val. Otherwise the width goes out in eighths of a point, so 0.75pt gives 6; a
		/// space of zero is omitted and the shadow is written as "1".
		/// </summary>
		private static void WriteSingleBorder(XWriter writer, string borderElementName, SingleBorder border)
		{
			writer.WriteStartElement(borderElementName);

			writer.WriteAttribute("w:val", border.openXmlStyle ?? OpenXmlConvert.FromBorderStyle(border.StyleOrNone));
			if (border.StyleOrNone != BorderStyle.None)
			{
				writer.WriteAttribute("w:sz", ToInt32(border.Width * 8));
				if (border.Space > 0)
					writer.WriteAttribute("w:space", border.Space);
				writer.WriteAttribute("w:color", OpenXmlConvert.FromColor(border.Color));
				if (border.Shadow)
					writer.WriteAttribute("w:shadow", "1");
			}

			writer.WriteEndElement();
		}

		/// <summary>
		/// The lineSpacingRule argument is a fallback that the data's own rule replaces. w:lineRule
		/// is written when either the rule or the spacing is set. Multiple spacing is in 240ths of
		/// a line, so 1.5 gives 360; other rules use twips.
		/// </summary>
		private static void WriteSpacing(XWriter writer, ParagraphFormatData data, LineSpacingRule lineSpacingRule)
		{
			if (data.HasSpacing)
			{
				writer.WriteStartElement("w:spacing");

				if (data.SpaceBefore != null)
					writer.WriteAttribute("w:before", ToTwip((double)data.SpaceBefore));
				if (data.SpaceAutoBefore != null)
					writer.WriteAttribute("w:beforeAutospacing", data.SpaceAutoBefore.Value);
				if (data.SpaceAfter != null)
					writer.WriteAttribute("w:after", ToTwip((double)data.SpaceAfter));
				if (data.SpaceAutoAfter != null)
					writer.WriteAttribute("w:afterAutospacing", data.SpaceAutoAfter.Value);
				if (data.LineSpacingRule != null)
					lineSpacingRule = (LineSpacingRule)data.LineSpacingRule;
				if (data.LineSpacingRule != null || data.LineSpacing != null)
					writer.WriteAttribute("w:lineRule", OpenXmlConvert.FromLineSpacingRule(lineSpacingRule));
				if (data.LineSpacing != null)
					writer.WriteAttribute("w:line", lineSpacingRule == LineSpacingRule.Multiple ? ToInt32((double)data.LineSpacing * 240) : ToTwip((double)data.LineSpacing));

				writer.WriteEndElement();
			}
		}

		/// <summary>
		/// SpecialIndentation is signed: a negative value writes w:firstLine and zero or a positive
		/// value writes w:hanging, both as the absolute value in twips. For example, -18pt gives
		/// w:firstLine 360.
		/// </summary>
		private static void WriteIndentation(XWriter writer, ParagraphFormatData data)
		{
			if (data.LeftIndentation != null || data.RightIndentation != null || data.SpecialIndentation != null)
			{
				writer.WriteStartElement("w:ind");

				if (data.LeftIndentation != null)
					writer.WriteAttribute("w:left", ToTwip((double)data.LeftIndentation));
				if (data.RightIndentation != null)
					writer.WriteAttribute("w:right", ToTwip((double)data.RightIndentation));
				if (data.SpecialIndentation != null)
					writer.WriteAttribute(data.SpecialIndentation < 0 ? "w:firstLine" : "w:hanging", ToTwip(System.Math.Abs((double)data.SpecialIndentation)));

				writer.WriteEndElement();
			}
		}

		private static void WriteHorizontalAlignment(XWriter writer, HorizontalAlignment? alignment)
		{
			if (alignment != null)
				WriteValElement(writer, "w:jc", OpenXmlConvert.FromHorizontalAlignment((HorizontalAlignment)alignment));
		}

		private static void WriteRunUnderline(XWriter writer, CharacterFormatData formatData)
		{
			writer.WriteStartElement("w:u");

			if (formatData.UnderlineColor != null)
				writer.WriteAttribute("w:color", OpenXmlConvert.FromColor(formatData.UnderlineColor.Value));
			if (formatData.UnderlineStyle != null)
				writer.WriteAttribute("w:val", OpenXmlConvert.FromUnderlineType(formatData.UnderlineStyle.Value));

			writer.WriteEndElement();
		}

		/// <summary>
		/// Subscript wins over superscript. "baseline" is returned only when both are explicitly
		/// false; any other mix returns null, and WriteValElement then writes nothing.
		/// </summary>
		private static string GetVerticalAlignment(bool? subscript, bool? superscript)
		{
			if (subscript != null && (bool)subscript)
				return "subscript";
			if (superscript != null && (bool)superscript)
				return "superscript";
			if (subscript != null && !(bool)subscript && superscript != null && !(bool)superscript)
				return "baseline";
			return null;
		}
		#endregion

		#region Convert OM To Int

		/// <exclude/>
		public static int ToTwip(double pointValue)
		{
			// One point is 20 twips, so 12pt gives 240; the result is rounded by ToInt32.
			return ToInt32(LengthUnitConverter.Convert(pointValue, LengthUnit.Point, LengthUnit.Twip));
		}

		#endregion

		#region Write Hyperlink Field

		/// <summary>
		/// The address comes first, then the \o screen tip and \t target frame switches when
		/// present, each argument quoted as needed.
		/// </summary>
		private static string GetHyperlinkFieldInstructionText(Hyperlink hyperlink)
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();

			sb.Append(QuoteFieldArgumentIfNeeded(hyperlink.Address));
			if (!String.IsNullOrEmpty(hyperlink.ScreenTip))
				sb.Append(" \\o " + QuoteFieldArgumentIfNeeded(hyperlink.ScreenTip));
			if (!String.IsNullOrEmpty(hyperlink.TargetFrame))
				sb.Append(" \\t " + QuoteFieldArgumentIfNeeded(hyperlink.TargetFrame));

			return sb.ToString();
		}

		/// <summary>
		/// Quotes and backslashes are always escaped. Surrounding quotes are added only when
		/// whitespace occurs, inserted at the front on the first whitespace character. For example,
		/// a, space, "b" becomes the quoted string a \"b\".
		/// </summary>
		private static string QuoteFieldArgumentIfNeeded(string argument)
		{
			bool quotesRequired = false;
			System.Text.StringBuilder sb = new System.Text.StringBuilder();

			// We must quote the entire argument if it contains any whitespaces.
			foreach (char ch in argument)
			{
				if (Char.IsWhiteSpace(ch) && !quotesRequired)
				{
					quotesRequired = true;
					// Insert quote as the first character.
					sb.Insert(0, '"');
				}
				// We must escape all quotes and backslashes.
				if (ch == '"' || ch == '\\')
					sb.Append('\\');
				sb.Append(ch);
			}
			// Append end quote if the argument was quoted.
			if (quotesRequired)
				sb.Append('"');

			return sb.ToString();
		}

		#endregion

		/// <summary>
		/// Math.Round uses banker's rounding by default, so 2.5 gives 2 and 3.5 gives 4. Every unit
		/// conversion in this class goes through this rounding except CheckTextFrame, which
		/// truncates.
		/// </summary>
		private static int ToInt32(double value)
		{
			return (int)System.Math.Round(value);
		}

		#region Table

		private static void WriteTableColumn(XWriter writer, TableColumn column)
		{
			// The width is converted from points to twips and omitted when zero or less.
			writer.WriteStartElement("w:gridCol");
			if (column.PreferredWidth > 0)
				writer.WriteAttribute("w:w", ToInt32(column.PreferredWidth * 20));
			writer.WriteEndElement();
		}

		private static void WriteTableLook(XWriter writer, TableStyleOptions styleOptions)
		{
			// Writes both the individual flag attributes and a hexadecimal w:val built from the
			// same bits. The banding bits are inverted, since they mean no banding. For example,
			// first row plus banded rows only gives 0x20 and 0x400, written as "0420".
			writer.WriteStartElement("w:tblLook");
			short val = 0;
			if (IsStyleOptionSet(styleOptions, TableStyleOptions.FirstRow))
			{
				val = Convert.ToInt16(val | 0x20);
				writer.WriteAttribute("w:firstRow", "1");
			}
			else
				writer.WriteAttribute("w:firstRow", "0");
			if (IsStyleOptionSet(styleOptions, TableStyleOptions.LastRow))
			{
				val = Convert.ToInt16(val | 0x40);
				writer.WriteAttribute("w:lastRow", "1");
			}
			else
				writer.WriteAttribute("w:lastRow", "0");
			if (IsStyleOptionSet(styleOptions, TableStyleOptions.FirstColumn))
			{
				val = Convert.ToInt16(val | 0x80);
				writer.WriteAttribute("w:firstColumn", "1");
			}
			else
				writer.WriteAttribute("w:firstColumn", "0");
			if (IsStyleOptionSet(styleOptions, TableStyleOptions.LastColumn))
			{
				val = Convert.ToInt16(val | 0x100);
				writer.WriteAttribute("w:lastColumn", "1");
			}
			else
				writer.WriteAttribute("w:lastColumn", "0");
			if (!IsStyleOptionSet(styleOptions, TableStyleOptions.BandedRows))
			{
				val = Convert.ToInt16(val | 0x200);
				writer.WriteAttribute("w:noHBand", "1");
			}
			else
				writer.WriteAttribute("w:noHBand", "0");
			if (!IsStyleOptionSet(styleOptions, TableStyleOptions.BandedColumns))
			{
				val = Convert.ToInt16(val | 0x400);
				writer.WriteAttribute("w:noVBand", "1");
			}
			else
				writer.WriteAttribute("w:noVBand", "0");

			writer.WriteAttribute("w:val", val.ToString("X4", CultureInfo.InvariantCulture));
			writer.WriteEndElement();
		}

		/// <summary>
		/// Falls back to the table's own TableFormat for the border-type mapping when format is
		/// null, so table must then be non-null.
		/// </summary>
		private static void WriteTableBorders(XWriter writer, TableFormatData formatData, Table table, TableFormat format)
		{
			if (formatData.Borders.HasSomeBorder)
				WriteBorders(writer, "w:tblBorders", (format ?? table.TableFormat).Borders, formatData.Borders, false);
		}

		private static void WriteTableLevelBorders(XWriter writer, TableOverrideFormatData formatData,TableOverrideFormat format)
		{
			if (formatData.Borders.HasSomeBorder)
				WriteBorders(writer, "w:tblBorders", format.Borders, formatData.Borders, false);
		}

		/// <summary>
		/// A null or empty padding writes nothing. Otherwise only the sides that are set are
		/// written, in the order top, left, bottom, right, each as a point-unit width.
		/// </summary>
		private static void WriteTableCellMargin(XWriter writer, string marginElementName, Padding? margin)
		{
			if (margin != null)
			{
				Padding data = margin.Value;
				if (!data.IsEmpty)
				{
					writer.WriteStartElement(marginElementName);
					if (data.HasTop)
						WritePointTableWidth(writer, "w:top", data.Top);
					if (data.HasLeft)
						WritePointTableWidth(writer, "w:left", data.Left);
					if (data.HasBottom)
						WritePointTableWidth(writer, "w:bottom", data.Bottom);
					if (data.HasRight)
						WritePointTableWidth(writer, "w:right", data.Right);
					writer.WriteEndElement();
				}
			}
		}

		/// <summary>
		/// Wraps a point value in a TableWidth so that GetTableWidthFactor and FromTableWidthUnit
		/// choose the scale and w:type.
		/// </summary>
		private static void WritePointTableWidth(XWriter writer, string tableWidthElementName, double value)
		{
			WriteTableWidth(writer, tableWidthElementName, new TableWidth(value, TableWidthUnit.Point));
		}

		/// <summary>
		/// Default anchors, Column horizontally and Margin vertically, are omitted, along with zero
		/// distances. w:tblOverlap is written as a sibling after w:tblpPr closes, and only when
		/// AllowOverflow is exactly false.
		/// </summary>
		private static void WriteTablePositioning(XWriter writer, TablePositioningData positioningData)
		{
			writer.WriteStartElement("w:tblpPr");
			WriteDistanceFromSurroundingText(writer, positioningData.DistanceFromSurroundingText);
			if (positioningData.HorizontalPosition.RelativeTo != HorizontalPositionAnchor.Column)
				writer.WriteAttribute("w:horzAnchor", OpenXmlConvert.FromHorizontalPositionAnchor(positioningData.HorizontalPosition.RelativeTo));
			WriteHorizontalPosition(writer, positioningData.HorizontalPosition);
			if (positioningData.VerticalPosition.RelativeTo != VerticalPositionAnchor.Margin)
				writer.WriteAttribute("w:vertAnchor", OpenXmlConvert.FromVerticalPositionAnchor(positioningData.VerticalPosition.RelativeTo));
			WriteVerticalPosition(writer, positioningData.VerticalPosition);
			writer.WriteEndElement();
			if (positioningData.AllowOverflow == false)
				writer.WriteElementValueAttribute("w:tblOverlap", "never");
		}

		private static void WriteDistanceFromSurroundingText(XWriter writer, Padding distance)
		{
			WriteTablePositioningAttribute(writer, "w:leftFromText", distance.Left);
			WriteTablePositioningAttribute(writer, "w:rightFromText", distance.Right);
			WriteTablePositioningAttribute(writer, "w:topFromText", distance.Top);
			WriteTablePositioningAttribute(writer, "w:bottomFromText", distance.Bottom);
		}

		/// <summary>
		/// Zero distances are omitted; other values are converted from points to twips.
		/// </summary>
		private static void WriteTablePositioningAttribute(XWriter writer, string attributeName, double distance)
		{
			if (distance != 0)
				writer.WriteAttribute(attributeName, ToInt32(distance * 20));
		}

		private static void WriteHorizontalPosition(XWriter writer, HorizontalPosition position)
		{
			WriteTablePositioningAttribute(writer, "w:tblpX", position.Value);
			// Left is the default horizontal position type and is not written; Top plays the same
			// role for the vertical position below.
			if (position.PositionType != HorizontalPositionType.Left)
				writer.WriteAttribute("w:tblpXSpec", OpenXmlConvert.FromHorizontalPositionType(position.PositionType));
		}

		private static void WriteVerticalPosition(XWriter writer, VerticalPosition position)
		{
			WriteTablePositioningAttribute(writer, "w:tblpY", position.Value);
			if (position.PositionType != VerticalPositionType.Top)
				writer.WriteAttribute("w:tblpYSpec", OpenXmlConvert.FromVerticalPositionType(position.PositionType));
		}

		private static void WriteTableWidth(XWriter writer, string tableWidthElementName, TableWidth tableWidth)
		{
			writer.WriteStartElement(tableWidthElementName);
			// The value is scaled by the factor for its unit, rounded, and written together with
			// the unit name in w:type.
			writer.WriteAttribute("w:w", ToInt32(tableWidth.Value * OpenXmlUtilities.GetTableWidthFactor(tableWidth.Unit)));
			writer.WriteAttribute("w:type", OpenXmlConvert.FromTableWidthUnit(tableWidth.Unit));
			writer.WriteEndElement();
		}

		private static void WriteTableRowHeight(XWriter writer, TableRowHeight rowHeight)
		{
			writer.WriteStartElement("w:trHeight");
			writer.WriteAttribute("w:hRule", OpenXmlConvert.FromTableRowHeightRule(rowHeight.Rule));
			// The height rule is always written and the value is converted from points to twips.
			writer.WriteAttribute("w:val", ToInt32(rowHeight.Value * 20));
			writer.WriteEndElement();
		}

		/// <summary>
		/// None writes nothing, Continue writes a bare w:vMerge, and any other value writes w:val
		/// "restart".
		/// </summary>
		private static void WriteVerticalMerge(XWriter writer, Merge vMerge)
		{
			if (vMerge != Merge.None)
			{
				writer.WriteStartElement("w:vMerge");
				if (vMerge != Merge.Continue)
					writer.WriteAttribute("w:val", "restart");
				writer.WriteEndElement();
			}
		}

		/// <summary>
		/// Returns null when the row has no parent table or the table has no style. Otherwise it
		/// ORs the bit of each active conditional format and writes the result as 12 binary digits;
		/// first row and odd banded rows give 0x820, written as "100000100000".
		/// </summary>
		internal static string GenerateCnfStyle(TableRow row)
		{
			if (row == null || row.Parent == null)
				return null;
			TableFormat parentTableFormat = row.Parent.TableFormat;
			if (parentTableFormat.Style == null)
				return null;
			short cnfStyle = 0;
			foreach (TableStyleFormat styleFormat in parentTableFormat.Style.GetActiveConditionalFormats(parentTableFormat.StyleOptions, row))
				cnfStyle = ApplyCnfStyleFlag(styleFormat.FormatType, cnfStyle);
			return Convert.ToString(cnfStyle, 2).PadLeft(12, '0');
		}

		/// <summary>
		/// The cell's table is reached through its row, as cell.Parent.Parent. The flags are
		/// combined exactly as for rows, but use the formats active for this cell.
		/// </summary>
		internal static string GenerateCnfStyle(TableCell cell)
		{
			if (cell == null || cell.Parent == null || cell.Parent.Parent == null)
				return null;
			TableFormat parentTableFormat = cell.Parent.Parent.TableFormat;
			if (parentTableFormat.Style == null)
				return null;
			short cnfStyle = 0;
			foreach (TableStyleFormat styleFormat in parentTableFormat.Style.GetActiveConditionalFormats(parentTableFormat.StyleOptions, cell))
				cnfStyle = ApplyCnfStyleFlag(styleFormat.FormatType, cnfStyle);
			return Convert.ToString(cnfStyle, 2).PadLeft(12, '0');
		}

		/// <summary>
		/// Bits run from first row at 0x800 down to bottom-right cell at 0x1, so the padded binary
		/// string reads left to right in that order. Any other format type leaves the value
		/// unchanged.
		/// </summary>
		private static short ApplyCnfStyleFlag(TableStyleFormatType type, short cnfStyle)
		{
			switch(type)
			{
				case TableStyleFormatType.FirstRow:
					return Convert.ToInt16(cnfStyle | 0x800);
				case TableStyleFormatType.LastRow:  
					return Convert.ToInt16(cnfStyle | 0x400);
				case TableStyleFormatType.FirstColumn: 
					return Convert.ToInt16(cnfStyle | 0x200);
				case TableStyleFormatType.LastColumn:  
					return Convert.ToInt16(cnfStyle | 0x100);
				case TableStyleFormatType.OddBandedColumns:
					return Convert.ToInt16(cnfStyle | 0x80);
				case TableStyleFormatType.EvenBandedColumns:
					return Convert.ToInt16(cnfStyle | 0x40);
				case TableStyleFormatType.OddBandedRows:
					return Convert.ToInt16(cnfStyle | 0x20);
				case TableStyleFormatType.EvenBandedRows:
					return Convert.ToInt16(cnfStyle | 0x10);
				case TableStyleFormatType.TopLeftCell:
					return Convert.ToInt16(cnfStyle | 0x8);
				case TableStyleFormatType.TopRightCell:
					return Convert.ToInt16(cnfStyle | 0x4);
				case TableStyleFormatType.BottomLeftCell:
					return Convert.ToInt16(cnfStyle | 0x2);
				case TableStyleFormatType.BottomRightCell:
					return Convert.ToInt16(cnfStyle | 0x1);
				default:
					return cnfStyle;
			}
		}

		/// <summary>
		/// Every bit of singleOption must be set in styleOptions for this to return true.
		/// </summary>
		private static bool IsStyleOptionSet(TableStyleOptions styleOptions, TableStyleOptions singleOption)
		{
			return (styleOptions & singleOption) == singleOption;
		}

		#endregion

		#region TextFrame

		/// <summary>
		/// Sizes and positions are written as stored, already in twips after CheckTextFrame,
		/// without conversion. Defaults are omitted: anchor lock unless true, the Auto rule, one
		/// drop-cap line, "around" wrapping and zero values. Both anchors are always written.
		/// </summary>
		private static void WriteTextFrameProperties(XWriter writer, TextFrameFormatData data)
		{
			writer.WriteStartElement("w:framePr");

			if (data.AnchorLock != null)
			{
				if ((bool)data.AnchorLock)
					writer.WriteAttribute("w:anchorLock", "1");
			}
			if (!String.IsNullOrEmpty(data.DropCap))
				writer.WriteAttribute("w:dropCap", data.DropCap);
			if (data.Height != 0)
				writer.WriteAttribute("w:h", data.Height);
			writer.WriteAttribute("w:hAnchor", OpenXmlConvert.FromHorizontalPositionAnchor(data.HorizontalAnchor));
			if (data.HorizontalSpacingRule != TableRowHeightRule.Auto)
				writer.WriteAttribute("w:hRule", OpenXmlConvert.FromTableRowHeightRule(data.HorizontalSpacingRule));
			if (data.HorizontalPaddingSpace != 0)
				writer.WriteAttribute("w:hSpace", data.HorizontalPaddingSpace);
			if (data.DropCapLines != 1)
				writer.WriteAttribute("w:lines", data.DropCapLines);
			writer.WriteAttribute("w:vAnchor", OpenXmlConvert.FromVerticalPositionAnchor(data.VerticalAnchor));
			if (data.VerticalPaddingSpace != 0)
				writer.WriteAttribute("w:vSpace", data.VerticalPaddingSpace);
			if (data.Width != 0)
				writer.WriteAttribute("w:w", data.Width);
			if (data.TextWrap != "around")
				writer.WriteAttribute("w:wrap", data.TextWrap);
			if (data.X != 0)
				writer.WriteAttribute("w:x", data.X);

			if (data.HorizontalAlignment != null)
				writer.WriteAttribute("w:xAlign", OpenXmlConvert.FromHorizontalPositionType((HorizontalPositionType)data.HorizontalAlignment));

			if (data.Y != 0)
				writer.WriteAttribute("w:y", data.Y);

			if (data.VerticalAlignment != null)
				writer.WriteAttribute("w:yAlign", OpenXmlConvert.FromVerticalPositionType((VerticalPositionType)data.VerticalAlignment));

			writer.WriteEndElement();
		}

		/// <exclude/>
		public static bool CheckTextFrame(TextBox frame)
		{
			// Returns false when the text box cannot be expressed as w:framePr: it has adjust
			// values, non-empty metadata, a non-floating layout, or an internal margin other than
			// new Padding(2d, 0d). Otherwise it overwrites the box's frame data in place and
			// returns true.
			TextFrameFormatData data = frame.TextFrameFormat;

			if ((frame.AdjustValues != null && frame.AdjustValues.Count > 0) ||
				 (frame.HasMetadata && !frame.Metadata.IsEmpty) ||
				 !frame.Layout.IsFloating ||
				 frame.TextBoxFormat.InternalMargin != new Padding(2d, 0d))
				return false;

			FloatingLayout layout = ((FloatingLayout)frame.Layout);

			// A Left position type stores an absolute x in twips, truncated rather than rounded,
			// so 36.04pt gives 720. Any other type stores x as zero and keeps the position type as
			// the alignment.
			if (layout.HorizontalPosition.PositionType == HorizontalPositionType.Left)
			{
				data.X = (int)LengthUnitConverter.Convert(layout.HorizontalPosition.Value, LengthUnit.Point, LengthUnit.Twip);
				data.HorizontalAlignment = null;
			}
			else
			{
				data.X = 0;
				data.HorizontalAlignment = layout.HorizontalPosition.PositionType;
			}

			data.HorizontalAnchor = layout.HorizontalPosition.RelativeTo;

			if (layout.VerticalPosition.PositionType == VerticalPositionType.Top)
			{
				data.Y = (int)LengthUnitConverter.Convert(layout.VerticalPosition.Value, LengthUnit.Point, LengthUnit.Twip);
				data.VerticalAlignment = null;
			}
			else
			{
				data.Y = 0;
				data.VerticalAlignment = layout.VerticalPosition.PositionType;
			}

			data.VerticalAnchor = layout.VerticalPosition.RelativeTo;

			// A NaN width or height becomes 0, which WriteTextFrameProperties then omits.
			data.Width = !double.IsNaN(layout.Size.Width) ? (int)LengthUnitConverter.Convert(layout.Size.Width, LengthUnit.Point, LengthUnit.Twip) : 0;
			data.Height = !double.IsNaN(layout.Size.Height) ? (int)LengthUnitConverter.Convert(layout.Size.Height, LengthUnit.Point, LengthUnit.Twip) : 0;
			data.BackgroundColor = frame.Fill.IsEmpty ? null : (Color?)frame.Fill.PrimaryColor;
			// A border is created only when the outline has a positive width and a non-empty fill,
			// keeping the space of any earlier border. Otherwise the border is cleared to null.
			data.Border = frame.Outline.Width > 0 && !frame.Outline.Fill.IsEmpty ? (SingleBorder?)new SingleBorder(BorderStyle.Single, frame.Outline.Fill.PrimaryColor, frame.Outline.Width, data.Border == null ? 0 : ((SingleBorder)data.Border).Space) : null;

			return true;
		}
		#endregion
		#endregion
	}
}
