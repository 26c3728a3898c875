using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using External.Fixed.Structure;

namespace RalsaLin.Document.OpenDocument.Processing
{
    /// <summary>
    /// It writes program-wide style information to office:styles element and some automatic styles within office:automatic-styles element.
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Many data types need to be used to output ODT.")]
    static class DocumentStyleWriter
    {
        #region Methods

        #region Private
        static void AddFontNames (HashSet<string> fontNames, Fonts fonts) {
			foreach (string fontName in GetFontNames (fonts)) {
				fontNames.Add (fontName);
			}
		}

		static IEnumerable<KeyValuePair<string, Action<OdtXmlTextWriter, OdtWriterContext>>> GetDefaultStyleActions () {
			yield return new KeyValuePair<string, Action<OdtXmlTextWriter, OdtWriterContext>> ("table", TableStyleWriter.WriteTableProperties);
			yield return new KeyValuePair<string, Action<OdtXmlTextWriter, OdtWriterContext>> ("table-column", TableStyleWriter.WriteTableColumnProperties);
			yield return new KeyValuePair<string, Action<OdtXmlTextWriter, OdtWriterContext>> ("table-row", TableStyleWriter.WriteTableRowProperties);
			// Each pair gives a style:family value and the writer for its default properties. The
			// paragraph default writes both paragraph and text properties.
			yield return new KeyValuePair<string, Action<OdtXmlTextWriter, OdtWriterContext>> ("table-cell", TableStyleWriter.WriteTableCellProperties);
			yield return new KeyValuePair<string, Action<OdtXmlTextWriter, OdtWriterContext>> ("paragraph", (writer, context) =>
			{
				BlockStyleWriter.WriteParagraphProperties (writer, context, context.Document, null, false);
				InlineStyleWriter.WriteTextProperties (writer, context);
			});
		}

		static IEnumerable<string> GetFontNames (Fonts fonts) {
			// Null slots are skipped. An empty string would still be returned.
			if (fonts.ASCII != null) {
				yield return fonts.ASCII;
			}
			if (fonts.ComplexScript != null) {
				yield return fonts.ComplexScript;
			}
			if (fonts.HighANSI != null) {
				yield return fonts.HighANSI;
			}
			if (fonts.EastAsian != null) {
				yield return fonts.EastAsian;
			}
		}

		/// <summary>
		/// Returns false when either element is null or does not provide a character format, so
		/// such runs are treated as differing.
		/// </summary>
		static bool IsCharacterFormatSame (Element element1, Element element2) {
			IFormatProvider<CharacterFormatData> formatProvider1, formatProvider2;
			return (
				(formatProvider1 = element1 as IFormatProvider<CharacterFormatData>) != null &&
				(formatProvider2 = element2 as IFormatProvider<CharacterFormatData>) != null &&
				formatProvider1.Item.Equals (formatProvider2.Item)
			);
		}

		static void WriteAutomaticStyles (OdtXmlTextWriter writer, OdtWriterContext context, IEnumerable<Element> elements, bool isContent, string prefix) {
			writer.StartElement ("office:automatic-styles");

			foreach (var paragraph in elements.Where (x => x.ElementType == ElementType.Paragraph).Cast<Paragraph> ()) {
				if (paragraph.ListFormat.IsList) {
					var listStyle = paragraph.ListFormat.Style;
					// Outline list styles are left out here because WriteStyles writes them once
					// in office:styles.
					if (!listStyle.ListLevelFormats.IsOutline ()) {
						ListStyleWriter.WriteListStyle (writer, context, listStyle, prefix);
					}
				}
			}

			if (isContent) {
				// The first section is skipped because it never gets a section style. The S index
				// moves on only when a new section style is written.
				int sectionIndex = 1;
				foreach (var section in context.Document.Sections.Skip (1)) {
					if (section.PageSetup.SectionStart == SectionStart.Continuous) {
						var styleName = string.Format ("{0}S{1}", prefix, sectionIndex);
						if (WriteStyleSection (writer, context, styleName, section)) {
							sectionIndex++;
						}
					}
				}
			}

			// One counter is shared by the P and T names within this block. The counter moves on
			// only when a writer returns true, so the names stay consecutive even when a style is
			// not written.
			int styleIndex = 1;
			// A document with one empty section still needs a paragraph style for the text:p that
			// content will emit. This path writes only that style and skips the run and
			// section-paragraph styles.
			if (isContent && context.Document.Sections.Count == 1 && context.Document.Sections [0].Blocks.Count == 0) {
				// Handle an empty Odt document which does not have text:p element.
				var styleName = string.Format ("{0}P{1}", prefix, styleIndex);
				BlockStyleWriter.WriteParagraphStyle (writer, context, styleName, context.DefaultParagraph);
			} else {
				foreach (var paragraph in elements.Where (x => x.ElementType == ElementType.Paragraph).Cast<Paragraph> ()) {
					// A break counts only after the first inline (Skip(1)), so a paragraph that
					// merely starts with a page or column break keeps a single style. Only column
					// and page breaks split a paragraph; other special characters do not.
					if (!paragraph.Inlines.Skip (1).Where (x => x.ElementType == ElementType.SpecialCharacter).Cast<SpecialCharacter> ().Any (x => x.CharacterType == SpecialCharacterType.ColumnBreak || x.CharacterType == SpecialCharacterType.PageBreak)) {
						var styleName = string.Format ("{0}P{1}", prefix, styleIndex);
						if (BlockStyleWriter.WriteParagraphStyle (writer, context, styleName, paragraph)) {
							styleIndex++;
						}
					} else {
						var newParagraphs = new List<Paragraph> ();
						var inlineEn = paragraph.Inlines.GetEnumerator ();
						Paragraph newParagraph = null;
						while (inlineEn.MoveNext ()) {
							// Each break starts a new piece and becomes that piece's first inline.
							// For example, [a, PageBreak, b] becomes [a] and [PageBreak, b]. The
							// pieces are clones that point at the source section's block
							// collection but are not added to it.
							if (newParagraph == null || (inlineEn.Current as SpecialCharacter)?.CharacterType == SpecialCharacterType.ColumnBreak || (inlineEn.Current as SpecialCharacter)?.CharacterType == SpecialCharacterType.PageBreak) {
								if (newParagraph != null) {
									newParagraphs.Add (newParagraph);
								}
								newParagraph = paragraph.Clone (false);
								newParagraph.ParentCollection = paragraph.Section.Blocks;
							}
							newParagraph.Inlines.Add (inlineEn.Current.Clone (false));
						}
						// This branch is reached only when a break follows the first inline. That
						// means newParagraph is set and holds at least one inline here.
						if (newParagraph.Inlines.Any ()) {
							newParagraphs.Add (newParagraph);
						}
						// The pieces are stored under the source paragraph so that the content
						// writer can later emit the split paragraphs in place of the source one.
						context.DividedParagraphs [paragraph] = newParagraphs;

						{
							var styleName = string.Format ("{0}P{1}", prefix, styleIndex);
							// Only the first piece also gets the source paragraph, so that
							// settings tied to the paragraph's start are taken from it.
							if (BlockStyleWriter.WriteParagraphStyle (writer, context, styleName, newParagraphs [0], paragraph)) {
								styleIndex++;
							}
						}
						foreach (var dividedParagraph in newParagraphs.Skip (1)) {
							var styleName = string.Format ("{0}P{1}", prefix, styleIndex);
							if (BlockStyleWriter.WriteParagraphStyle (writer, context, styleName, dividedParagraph)) {
								styleIndex++;
							}
						}
					}

					foreach (var run in paragraph.Inlines.Where (x => x.ElementType == ElementType.Run).Cast<Run> ()) {
						// A run gets its own T style only when its format differs from both its
						// paragraph and the document. The same check is used for text box runs and
						// field result runs below.
						if (!IsCharacterFormatSame (run, paragraph) && !IsCharacterFormatSame (run, context.Document)) {
							var styleName = string.Format ("{0}T{1}", prefix, styleIndex);
							if (InlineStyleWriter.WriteCharacterStyle (writer, context, styleName, run.CharacterFormat, paragraph.ParagraphFormat, false)) {
								styleIndex++;
							}
						}
					}

					foreach (var textBox in paragraph.Inlines.Where (x => x.ElementType == ElementType.TextBox).Cast<TextBox> ()) {
						foreach (var textBoxParagraph in textBox.Blocks.Where (x => x.ElementType == ElementType.Paragraph).Cast<Paragraph> ()) {
							foreach (var run in textBoxParagraph.Inlines.Where (x => x.ElementType == ElementType.Run).Cast<Run> ()) {
								if (!IsCharacterFormatSame (run, textBoxParagraph) && !IsCharacterFormatSame (run, context.Document)) {
									var styleName = string.Format ("{0}T{1}", prefix, styleIndex);
									if (InlineStyleWriter.WriteCharacterStyle (writer, context, styleName, run.CharacterFormat, textBoxParagraph.ParagraphFormat, false)) {
										styleIndex++;
									}
								}
							}
						}
					}

					foreach (var field in paragraph.Inlines.Where (x => x.ElementType == ElementType.Field).Cast<Field> ()) {
						foreach (var run in field.ResultInlines.Where (x => x.ElementType == ElementType.Run).Cast<Run> ()) {
							if (!IsCharacterFormatSame (run, field) && !IsCharacterFormatSame (run, context.Document)) {
								var styleName = string.Format ("{0}T{1}", prefix, styleIndex);
								if (InlineStyleWriter.WriteCharacterStyle (writer, context, styleName, run.CharacterFormat, paragraph.ParagraphFormat, false)) {
									styleIndex++;
								}
							}
						}
					}
				}
				foreach (var run in elements.Where (x => x.ElementType == ElementType.Run).Cast<Run> ()) {
					// Only runs whose parent is not a paragraph are handled here, such as runs
					// inside fields or hyperlinks. Runs that share the document's default format
					// data object are skipped by reference.
					if (run.Parent.ElementType != ElementType.Paragraph && !ReferenceEquals (run.CharacterFormat.Data, context.Document.DefaultCharacterFormat.Data)) {
						if (!IsCharacterFormatSame (run, run.Parent?.Parent) && !IsCharacterFormatSame (run, context.Document)) {
							var styleName = string.Format ("{0}T{1}", prefix, styleIndex);
							if (InlineStyleWriter.WriteCharacterStyle (writer, context, styleName, run.CharacterFormat, null, false)) {
								styleIndex++;
							}
						}
					}
				}
				if (isContent) {
					for (int i = 0; i < context.Document.Sections.Count; i++) {
						var section = context.Document.Sections [i];
						if (section.Blocks.Count == 0) {
							var defaultParagraph = new Paragraph (context.Document);
							defaultParagraph.ParentCollection = section.Blocks;
							if (section.PageSetup.SectionStart != SectionStart.Continuous) {
								defaultParagraph.ParagraphFormat.PageBreakBefore = true;
							}
							context.SectionDefaultParagraphs [i] = defaultParagraph;
							var styleName = string.Format ("{0}P{1}", prefix, styleIndex);
							if (BlockStyleWriter.WriteParagraphStyle (writer, context, styleName, defaultParagraph)) {
								styleIndex++;
							}
						}
					}
				}
			}

			// Each style family restarts its counter at 1, because the family prefix in the name
			// keeps the families apart.
			styleIndex = 1;
			foreach (var table in elements.Where (x => x.ElementType == ElementType.Table).Cast<Tables.Table> ()) {
				var styleName = string.Format ("{0}Table{1}", prefix, styleIndex);
				if (TableStyleWriter.WriteStyleTable (writer, context, styleName, table)) {
					styleIndex++;
				}
			}

			styleIndex = 1;
			foreach (var row in elements.Where (x => x.ElementType == ElementType.TableRow).Cast<TableRow> ()) {
				var styleName = string.Format ("{0}TableRow{1}", prefix, styleIndex);
				if (TableStyleWriter.WriteStyleTableRow (writer, context, styleName, row.RowFormat)) {
					styleIndex++;
				}
			}

			styleIndex = 1;
			foreach (var table in elements.Where (x => x.ElementType == ElementType.Table).Cast<Tables.Table> ()) {
				for (int i = 0; i < table.ColumnCount; i++) {
					// Sometimes Column information is wrong.
					if (table.Columns.Count <= i) {
						// The column list can be shorter than ColumnCount. In that case the style
						// comes from the first cell in that column. First throws if no cell
						// reports that column index.
						var cell = table.Rows.SelectMany (x => x.Cells).First (x => x.ColumnIndex == i);
						var styleName = string.Format ("{0}TableColumn{1}", prefix, styleIndex);
						if (TableStyleWriter.WriteStyleTableColumn (writer, context, styleName, cell)) {
							styleIndex++;
						}
						continue;
					}

					var tableColumn = table.Columns [i];
					{
						var styleName = string.Format ("{0}TableColumn{1}", prefix, styleIndex);
						if (TableStyleWriter.WriteStyleTableColumn (writer, context, styleName, tableColumn, table)) {
							styleIndex++;
						}
					}
				}
			}

			styleIndex = 1;
			foreach (var cell in elements.Where (x => x.ElementType == ElementType.TableCell).Cast<TableCell> ()) {
				var styleName = string.Format ("{0}TableCell{1}", prefix, styleIndex);
				var positions = cell.GetTableCellPositions ();
				if (TableStyleWriter.WriteStyleTableCell (writer, context, styleName, cell.CellFormat, cell.Parent.Parent.TableFormat, positions)) {
					styleIndex++;
				}
			}

			styleIndex = 1;
			foreach (var group in elements.Where (x => x.ElementType == ElementType.Group).Cast<Group> ()) {
				// Unlike the other families, these counters always advance. Every group and every
				// shape gets its own numbered style.
				var styleName = string.Format ("{0}g{1}", prefix, styleIndex++);
				DrawingStyleWriter.WriteStyleGraphic (writer, context, styleName, group);
			}

			styleIndex = 1;
			foreach (var shape in elements.Where (x => x.ElementType == ElementType.Picture || x.ElementType == ElementType.Shape || x.ElementType == ElementType.TextBox).Cast<Shape> ()) {
				var styleName = string.Format ("{0}fr{1}", prefix, styleIndex++);
				DrawingStyleWriter.WriteStyleGraphic (writer, context, styleName, shape);
			}

			styleIndex = 1;
			foreach (var field in elements.Where (x => x.ElementType == ElementType.Field).Cast<Field> ()) {
				var styleName = string.Format ("{0}N{1}", prefix, styleIndex);
				if (DateStyleWriter.WriteDateStyle(writer, context, styleName, field)) {
					styleIndex++;
				}
			}

			if (!isContent) {
				int sectionIndex = 1;
				foreach (var section in context.Document.Sections) {
					// The first section, and every section that does not start continuously, gets
					// a page layout PLn. WriteMasterStyles uses the same rule and counting, so MPn
					// refers to PLn. Both conditions must change together.
					if (sectionIndex == 1 || section.PageSetup.SectionStart != SectionStart.Continuous) {
						var styleName = string.Format ("PL{0}", sectionIndex++);
						WritePageLayout (writer, context, styleName, section);
					}
				}
			}

			writer.EndElement ();
		}

		/// <summary>
		/// It writes style used in headers and footers.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		/// <param name="sections">Sections from which HeaderFooter objects is get.</param>
		static void WriteAutomaticStyles (OdtXmlTextWriter writer, OdtWriterContext context, IList<Section> sections) {
			// The "_" prefix keeps header and footer automatic style names apart from the content
			// names, which have no prefix.
			var elements = sections.SelectMany (x => x.HeadersFooters.SelectMany (y => y.GetChildElements (true)));
			WriteAutomaticStyles (writer, context, elements, false, "_");
		}

		/// <summary>
		/// It writes default style information used by text:notes-configuration element and shape.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		static void WriteDefaultStyles (OdtXmlTextWriter writer, OdtWriterContext context) {
			foreach (var actionPair in GetDefaultStyleActions ()) {
				writer.StartElement ("style:default-style")
					.WithAttribute ("style:family", actionPair.Key);
				actionPair.Value (writer, context);
				writer.EndElement ();
			}
		}

		static void WriteFontFace (OdtXmlTextWriter writer, string name, string fontFamily, string fontFamilyGeneric, string fontPitch, string panose) {
			writer
				.StartElement ("style:font-face")
					.WithAttribute ("style:name", name)
					.WithAttribute ("svg:font-family", fontFamily)
					.WithAttribute ("style:font-family-generic", fontFamilyGeneric ?? "swiss")
					.WithAttribute ("style:font-pitch", fontPitch ?? "variable")
					.WithAttribute ("svg:panose-1", panose)
				.EndElement ();
		}

		/// <summary>
		/// It writes all possible spacings and border line width for each direction.This method is used only for master page.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="singleBorder">Border on the side whose margin is written.</param>
		/// <param name="margin">Page margin on that side.</param>
		/// <param name="marginTag">Attribute name for the margin.</param>
		/// <param name="borderLineTag">Attribute name for the border line width.</param>
		static void WriteMarginAndBorderLine (OdtXmlTextWriter writer, SingleBorder? singleBorder, double margin, string marginTag, string borderLineTag) {
			// Subtracts the border spacing and line width so the border stays inside the page
			// margin. If there is no border, the margin is written as is. When borderLineWidth is
			// set it counts three times, because the same width is written three times for
			// border-line-width below; otherwise Width is used. For example, margin 72, Space 4
			// and borderLineWidth 0.5 give 72 - 4 - 1.5 = 66.5pt.
			double returnMargin = margin - (singleBorder?.Space ?? 0) - (singleBorder?.borderLineWidth * 3 ?? singleBorder?.Width ?? 0);
			writer.WithAttribute (marginTag, returnMargin.ToInchText (LengthUnit.Point));
			if (singleBorder?.borderLineWidth != null) {
				var borderLineWidth = singleBorder.Value.borderLineWidth.Value.ToInchText (LengthUnit.Point);
				writer.WithAttribute (borderLineTag, borderLineWidth + " " + borderLineWidth + " " + borderLineWidth);
			}
		}

		/// <summary>
		/// It writes style:master-page element which represents style of a page. Header and footer information is also written by with this method.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		/// <param name="styleName">Name of generated style.</param>
		/// <param name="pageLayoutName">Name of a page layout which is defined in office:automatic-styles.</param>
		/// <param name="section">Section from which new style is generated.</param>
		static void WriteMasterPage (OdtXmlTextWriter writer, OdtWriterContext context, string styleName, string pageLayoutName, Section section) {
			// The master page name is recorded per PageSetup so that content can refer to it
			// later.
			context.PageSetupStyleNames [section.PageSetup] = styleName;
			writer.StartElement ("style:master-page")
				.WithAttribute ("style:name", styleName)
				.WithAttribute ("style:page-layout-name", pageLayoutName);
			foreach (var headerFooter in section.HeadersFooters) {
				HeaderFooterContentWriter.WriteHeaderFooter (writer, context, headerFooter);
			}
			writer.EndElement ();
		}

		[SuppressMessage ("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
		static void WriteMasterStyles (OdtXmlTextWriter writer, OdtWriterContext context) {
			writer.StartElement ("office:master-styles");
			int sectionIndex = 1;
			foreach (var section in context.Document.Sections) {
				if (sectionIndex == 1 || section.PageSetup.SectionStart != SectionStart.Continuous) {
					var pageStyleName = string.Format ("MP{0}", sectionIndex);
					var styleName = string.Format ("PL{0}", sectionIndex++);
					WriteMasterPage (writer, context, pageStyleName, styleName, section);
				}
			}
			writer.EndElement ();
		}

		/// <summary>
		/// It writes style information which is used by all files in a Odt.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		static void WriteOfficeStyles (OdtXmlTextWriter writer, OdtWriterContext context) {
			writer.StartElement ("office:styles");
			// Default styles come before the named styles, and fill images are written last within
			// office:styles.
			WriteDefaultStyles (writer, context);
			WriteStyles(writer, context);
			DrawingContentWriter.WriteFillImages (writer, context);
			writer.EndElement ();
		}

		/// <summary>
		/// It writes style:page-layout element which represents some information to determine format of a page.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		/// <param name="styleName">Name of page layout.</param>
		/// <param name="section">Section from which PageSetup instance is get.</param>
		static void WritePageLayout (OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Section section) {
			writer.StartElement ("style:page-layout")
				.WithAttribute ("style:name", styleName);
			WritePageLayoutProperties (writer, context, section.PageSetup);
			HeaderFooterStyleWriter.WriteHeaderStyle (writer, context, section.PageSetup.PageMargins);
			HeaderFooterStyleWriter.WriteFooterStyle (writer, context, section.PageSetup.PageMargins);
			writer.EndElement ();
		}

		/// <summary>
		/// It writes properties used for page format.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		/// <param name="pageSetup">Coutains properties for page format.</param>
		static void WritePageLayoutProperties (OdtXmlTextWriter writer, OdtWriterContext context, PageSetup pageSetup) {
			writer.StartElement ("style:page-layout-properties")
				.WithAttribute ("fo:page-width", pageSetup.PageWidth.ToInchText (LengthUnit.Point))
				.WithAttribute ("fo:page-height", pageSetup.PageHeight.ToInchText (LengthUnit.Point))
				.WithAttribute ("fo:background-color", pageSetup.PageColor.FromColor ())
				.WithAttribute ("style:print-orientation", pageSetup.Orientation.FromOrientation ())
				.WithAttribute ("style:num-format", pageSetup.PageNumberStyle.FromNumberStyle ())
				.WithAttribute ("style:writing-mode", pageSetup.RightToLeft ? "rl-tb" : "lr-tb");
			var borders = pageSetup.PageBorders;
			var margins = pageSetup.PageMargins;
			// A footer distance of exactly 36 is treated as unset, so the bottom margin is used
			// instead. Any other value, even a close one such as 36.0001, is used as given. The
			// same rule applies to the header on the next line.
			double marginFooter = margins.Footer == 36d ? margins.Bottom : margins.Footer;
			double marginHeader = margins.Header == 36d ? margins.Top : margins.Header;

			WriteMarginAndBorderLine (writer, borders?.GetBorder (SingleBorderType.Bottom), marginFooter, "fo:margin-bottom", "style:border-line-width-bottom");
			WriteMarginAndBorderLine (writer, borders?.GetBorder (SingleBorderType.Left), margins.Left, "fo:margin-left", "style:border-line-width-left");
			WriteMarginAndBorderLine (writer, borders?.GetBorder (SingleBorderType.Right), margins.Right, "fo:margin-right", "style:border-line-width-right");
			WriteMarginAndBorderLine (writer, borders?.GetBorder (SingleBorderType.Top), marginHeader, "fo:margin-top", "style:border-line-width-top");
			BlockStyleWriter.WriteBorderAttributes (writer, context, borders);
			BlockStyleWriter.WritePaddingAttributes (writer, context, borders);
			WriteTextColumns (writer, pageSetup.TextColumns);
			writer.EndElement ();
		}

		/// <summary>
		/// It writes properties used for section format.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="section">Section for which new style is defined.</param>
		static void WriteSectionProperties (OdtXmlTextWriter writer, Section section) {
			writer
				.StartElement ("style:section-properties")
				// Default values of section style of an Odf Add-in.
				.WithAttribute ("fo:margin-left", "0in")
				.WithAttribute ("fo:margin-right", "0in")
				.WithAttribute ("style:writing-mode", "lr-tb");
			// Part in which new columns information is defined.
			WriteTextColumns (writer, section.PageSetup.TextColumns);
			writer.EndElement ();
		}

		/// <summary>
		/// It writes style information used for style:style element. The common style to be applied anywhere in a Odt document.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		static void WriteStyles (OdtXmlTextWriter writer, OdtWriterContext context) {
			foreach (var style in context.Document.Styles.OfType<Style>()) {
				string styleName = style.Name;
				int numSuffix = 0;
				// Makes the name unique by adding a number. For example, a second "Heading"
				// becomes "Heading0", and then "Heading1". The maps are keyed by the source name,
				// so a later duplicate overwrites an earlier entry.
				while (context.StyleNames.Contains (styleName)) {
					styleName = style.Name + numSuffix++;
				}
				// The mapped name drops spaces, while the display name keeps them.
				var mappedStyleName = styleName.RemoveSpaces ();

				context.StyleNames.Add (styleName);
				context.StyleNameMappings [style.Name] = mappedStyleName;
				context.StyleDisplayNameMappings [style.Name] = styleName;
			}

			// RalsaLin only support linenumbering-configuration element at document level.
			if (context.Document.Sections.All(x => x.PageSetup.LineNumberRestartSetting != LineNumberRestartSetting.None)) {
				var pageSetup = context.Document.Sections [0].PageSetup;
				writer
					.StartElement ("text:linenumbering-configuration")
					.WithAttribute ("text:increment", pageSetup.LineNumberCountBy)
					.WithAttribute ("text:offset", pageSetup.LineNumberDistanceFromText.ToInchText (LengthUnit.Point))
					.WithAttribute ("text:restart-on-page", pageSetup.LineNumberRestartSetting != LineNumberRestartSetting.Continuous)
					.EndElement ();
			}

			foreach (var style in context.Document.Styles.OfType<ParagraphStyle>()) {
				BlockStyleWriter.WriteParagraphStyle (writer, context, style);
			}
			foreach (var style in context.Document.Styles.OfType<CharacterStyle>()) {
				InlineStyleWriter.WriteCharacterStyle (writer, context, style);
			}
			foreach (var style in context.Document.Styles.OfType<RalsaLin.Document.Tables.TableStyle>()) {
				TableStyleWriter.WriteStyleTable (writer, context, style);
			}
			foreach (var style in context.Document.Styles.OfType<ListStyle>()) {
				ListStyleWriter.WriteListStyle (writer, context, style);
			}
			// Only the first outline list style found in the document is written, because the loop
			// stops there.
			foreach (var paragraph in context.Document.GetChildElements (true, ElementType.Paragraph).Cast<Paragraph> ()) {
				if (paragraph.ListFormat.IsList) {
					var listStyle = paragraph.ListFormat.Style;
					if (listStyle.ListLevelFormats.IsOutline ()) {
						ListStyleWriter.WriteListStyle (writer, context, listStyle);
						break;
					}
				}
			}

			// This is an empty graphic style named "Graphics", written after all other named
			// styles.
			writer.StartElement ("style:style")
				.WithAttribute ("style:family", "graphic")
				.WithAttribute ("style:name", "Graphics")
			.EndElement ();
		}

		/// <summary>
		/// It writes section format information to automatic-styles element.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		/// <param name="styleName">Style name of section format which does not contain Ext. LibreOffice ignores invalid characters with a warning.</param>
		/// <param name="section">Section for which new style is defined.</param>
		static bool WriteStyleSection (OdtXmlTextWriter writer, OdtWriterContext context, string styleName, Section section) {
			// A section is styled only once. A repeat call returns false so that the caller's S
			// index does not move.
			if (context.SectionStyleNames.ContainsKey (section)) {
				return false;
			}

			// The mapped name is stored before writing, and WriteStyle maps the same name again
			// for style:name.
			context.SectionStyleNames [section] = context.GetMappedStyleName (styleName);
			WriteStyle (writer, context, styleName, null, "section", () => WriteSectionProperties (writer, section));
			return true;
		}

		/// <summary>
		/// It writes text column information for each section. LibreOffice 4.0.4.2 supports first-column-start-margin and second-column-start-margin and etc.
		/// </summary>
		/// <param name="writer">A writer to output style.</param>
		/// <param name="columns">Representation of text columns.</param>
		static void WriteTextColumns (OdtXmlTextWriter writer, TextColumnCollection columns) {
			writer
				.StartElement ("style:columns")
					.WithAttribute ("fo:column-count", columns.Count);
			// A column gap is written only for evenly spaced columns. Otherwise only the count is
			// given.
			if (columns.EvenlySpaced) {
				writer
					.WithAttribute ("fo:column-gap", columns.SpaceAfter.ToInchText (LengthUnit.Point));
			}
			writer
				.EndElement ();
		}
		#endregion Private

		#region Internal
		/// <summary>
		/// It writes style that is automatically generated by program.
		/// </summary>
		/// <param name="writer">A writer to write style information.</param>
		/// <param name="context">Context object used to process ODT.</param>
		public static void WriteAutomaticStyles (OdtXmlTextWriter writer, OdtWriterContext context) {
			var elements = context.Document.GetChildElements (true);
			WriteAutomaticStyles (writer, context, elements, true, null);
		}
		#endregion Internal

		#region Public
		/// <summary>
		/// It writes Odt document style which is stored in styles.xml.
		/// </summary>
		/// <param name="writer">A writer to write Odt document style.</param>
		/// <param name="context">Context object used to process ODT.</param>
		public static void WriteDocumentStyles (OdtXmlTextWriter writer, OdtWriterContext context) {
			writer
				.StartElement ("office:document-styles")
					.WithAttribute ("xmlns:anim", "urn:oasis:names:tc:opendocument:xmlns:animation:1.0")
					.WithAttribute ("xmlns:chart", "urn:oasis:names:tc:opendocument:xmlns:chart:1.0")
					.WithAttribute ("xmlns:config", "urn:oasis:names:tc:opendocument:xmlns:config:1.0")
					.WithAttribute ("xmlns:db", "urn:oasis:names:tc:opendocument:xmlns:database:1.0")
					.WithAttribute ("xmlns:dc", "http://purl.org/dc/elements/1.1/")
					.WithAttribute ("xmlns:dr3d", "urn:oasis:names:tc:opendocument:xmlns:dr3d:1.0")
					.WithAttribute ("xmlns:draw", "urn:oasis:names:tc:opendocument:xmlns:drawing:1.0")
					.WithAttribute ("xmlns:fo", "urn:oasis:names:tc:opendocument:xmlns:xsl-fo-compatible:1.0")
					.WithAttribute ("xmlns:form", "urn:oasis:names:tc:opendocument:xmlns:form:1.0")
					.WithAttribute ("xmlns:grddl", "http://www.w3.org/2003/g/data-view#")
					.WithAttribute ("xmlns:math", "http://www.w3.org/1998/Math/MathML")
					.WithAttribute ("xmlns:meta", "urn:oasis:names:tc:opendocument:xmlns:meta:1.0")
					.WithAttribute ("xmlns:number", "urn:oasis:names:tc:opendocument:xmlns:datastyle:1.0")
					.WithAttribute ("xmlns:office", "urn:oasis:names:tc:opendocument:xmlns:office:1.0")
					.WithAttribute ("xmlns:presentation", "urn:oasis:names:tc:opendocument:xmlns:presentation:1.0")
					.WithAttribute ("xmlns:script", "urn:oasis:names:tc:opendocument:xmlns:script:1.0")
					.WithAttribute ("xmlns:smil", "urn:oasis:names:tc:opendocument:xmlns:smil-compatible:1.0")
					.WithAttribute ("xmlns:style", "urn:oasis:names:tc:opendocument:xmlns:style:1.0")
					.WithAttribute ("xmlns:svg", "urn:oasis:names:tc:opendocument:xmlns:svg-compatible:1.0")
					.WithAttribute ("xmlns:table", "urn:oasis:names:tc:opendocument:xmlns:table:1.0")
					.WithAttribute ("xmlns:text", "urn:oasis:names:tc:opendocument:xmlns:text:1.0")
					.WithAttribute ("xmlns:xforms", "http://www.w3.org/2002/xforms")
					.WithAttribute ("xmlns:xhtml", "http://www.w3.org/1999/xhtml")
					.WithAttribute ("xmlns:xlink", "http://www.w3.org/1999/xlink")
					.WithAttribute ("office:version", "1.3");
			WriteFontFaceDecls (writer, context);
			WriteOfficeStyles (writer, context);
			// The first section is always kept. Later sections are dropped only when they start
			// continuously and either they or the section before them use more than one text
			// column. First throws when there are no sections.
			var sections = new List<Section> { context.Document.Sections.First () }; // page count does not becomes 0
			for (int i = 1; i < context.Document.Sections.Count; i++) {
				var pageSetup = context.Document.Sections [i].PageSetup;
				var previousPageSetup = context.Document.Sections [i - 1].PageSetup;
				if (pageSetup.SectionStart != SectionStart.Continuous || (pageSetup.TextColumns.Count <= 1 && previousPageSetup.TextColumns.Count <= 1)) {
					sections.Add (context.Document.Sections [i]);
				}
			}
			WriteAutomaticStyles (writer, context, sections);
			WriteMasterStyles (writer, context);
			writer.EndElement ();
		}

		/// <summary>
		/// It writes font declaration that is used to represent how to display a text. ASCII, High ANSI, Complex Script and East Asian font names should be defined if needed.
		/// </summary>
		/// <param name="writer">A writer to write font declaration.</param>
		/// <param name="context">Context object used to process ODT.</param>
		public static void WriteFontFaceDecls (OdtXmlTextWriter writer, OdtWriterContext context) {
			writer.StartElement ("office:font-face-decls");
			// The set removes duplicate font names. The order of the emitted font-face elements is
			// not fixed.
			var fontNames = new HashSet<string> ();
			foreach (Element element in context.Document.GetChildElements (true, ElementType.Run, ElementType.Paragraph)) {
				switch (element.ElementType) {
				case ElementType.Paragraph:
					var paragraph = (Paragraph)element;
					// Paragraph mark fonts and the fonts of every list level are collected, not
					// only the fonts in use, so that any level a list may show has its font
					// declared.
					AddFontNames (fontNames, paragraph.CharacterFormatForParagraphMark.Fonts);
					if (paragraph.ListFormat.IsList) {
						AddFontNames (fontNames, paragraph.ListFormat.ListLevelFormat.CharacterFormat.Fonts);
						foreach (var listLevel in paragraph.ListFormat.Style.ListLevelFormats) {
							AddFontNames (fontNames, listLevel.CharacterFormat.Fonts);
						}
					}
					break;
				case ElementType.Run:
					var run = (Run)element;
					AddFontNames (fontNames, run.CharacterFormat.Fonts);
					break;
				}
			}

			// In order to avoid ODF Add-in error
			foreach (var fontName in fontNames) {
				WriteFontFace (writer, fontName, fontName, null, null, null);
			}
			writer.EndElement ();
		}

		/// <summary>
		/// It writes common style definition.
		/// </summary>
		/// <param name="writer">A writer to output style information.</param>
		/// <param name="context">Context object used to process ODT.</param>
		/// <param name="styleName">Style name. Ext. LibreOffice ignores invalid characters with a warning.</param>
		/// <param name="parentStyleName">Parent style name. Ext. LibreOffice ignores invalid characters with a warning.</param>
		/// <param name="styleFamily">A kind of style name to be applied. Ext. cell, paragraph, table and etc.</param>
		/// <param name="childElementWriterAction">Callback to write child elements.</param>
		/// <param name="attributeWriterAction">Callback to write attributes.</param>
		public static void WriteStyle (OdtXmlTextWriter writer, OdtWriterContext context, string styleName, string parentStyleName, string styleFamily, Action childElementWriterAction, Action attributeWriterAction = null) {
			writer.StartElement ("style:style");
			writer
				.WithAttribute ("style:name", context.GetMappedStyleName (styleName))
				.WithAttribute ("style:display-name", context.GetMappedStyleDisplayName (styleName))
				.WithAttribute ("style:parent-style-name", context.GetMappedStyleName (parentStyleName))
				.WithAttribute ("style:family", styleFamily);
			// Extra attributes must be written before the child elements, because attributes
			// cannot follow a child element.
			attributeWriterAction?.Invoke ();
			childElementWriterAction ();
			writer.EndElement ();
		}
		#endregion Public
		#endregion Methods
	}
}
