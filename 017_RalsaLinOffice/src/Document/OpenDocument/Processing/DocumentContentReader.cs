/*
 * Reads an OpenDocument document-content tree into context.Document. ReadDocument dispatches font
 * faces and automatic styles to DocumentStyleReader, and the body to ReadBody. When ReadBody
 * starts, it copies the default paragraph style into the document defaults and finalizes every
 * style family. It then reads office:text blocks into the current last section and finally applies
 * line-numbering settings to all sections. Automatic styles must therefore appear before
 * office:body, or their families are finalized before they are filled. ReadSection opens a new
 * continuous section that copies its page setup and headers/footers from the previous section.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.OpenDocument.Styles;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	internal static class DocumentContentReader
	{
		/// <summary>
		/// Uses three full passes: link every parent, then merge each style with its parent, then
		/// freeze them all. Merging thus never runs before a parent link exists. A style whose
		/// ParentName is not in the same dictionary keeps its Parent unchanged.
		/// </summary>
		private static void FinalizeStyles<T>(OdtReaderContext context, IDictionary<String, T> dictionary, T defaultStyle) where T : OdtStyleBase<T>
		{
			foreach (T value in dictionary.Values)
			{
				if (value.ParentName == null)
				{
					value.Parent = defaultStyle;
					continue;
				}

				if (dictionary.TryGetValue(value.ParentName, out T parent))
				{
					value.Parent = parent;
				}
			}

			foreach (T value in dictionary.Values)
			{
				value.MergeWithParent(context.Document, context);
			}

			foreach (T value in dictionary.Values)
			{
				value.Freeze();
			}
		}

		private static void ReadText(OdtXmlTextReader reader, OdtReaderContext context)
		{
			foreach (OdtBlock block in BlockContentReader.ReadBlocks(reader, context))
			{
				// The last section is looked up again for every block rather than once, so each
				// block goes to whichever section is last at that moment.
				Section section = context.GetLastSection();

				section.Blocks.Add(block.Block);

				if (block.PageNumber != null)
				{
					// When several blocks carry a page number, the last one read wins for that
					// section.
					section.PageSetup.PageStartingNumber = block.PageNumber;
				}
			}
		}

		private static void ReadBody(OdtXmlTextReader reader, OdtReaderContext context)
		{
			// Document defaults are set before the style families are finalized and before any
			// text is read.
			if (context.DefaultParagraphStyle != null)
			{
				context.Document.DefaultParagraphFormat.SetData(context.DefaultParagraphStyle.ParagraphFormatData);
				context.Document.DefaultCharacterFormat.SetData(context.DefaultParagraphStyle.CharacterFormatData);
			}

			FinalizeStyles(context, context.GraphicStyles, context.DefaultGraphicStyle);
			FinalizeStyles(context, context.ParagraphStyles, context.DefaultParagraphStyle);
			FinalizeStyles(context, context.TableCellStyles, context.DefaultTableCellStyle);
			FinalizeStyles(context, context.TableColumnStyles, context.DefaultTableColumnStyle);
			FinalizeStyles(context, context.TableRowStyles, context.DefaultTableRowStyle);
			FinalizeStyles(context, context.TableStyles, context.DefaultTableStyle);
			FinalizeStyles(context, context.TextStyles, context.DefaultTextStyle);

			foreach (String nodeName in reader.ReadChildren())
			{
				if (nodeName == "office:text")
				{
					ReadText(reader, context);
					continue;
				}
			}

			if (context.Linenumbering != null)
			{
				foreach (PageSetup pageSetup in context.Document.Sections.Select(x => x.PageSetup))
				{
					pageSetup.LineNumberCountBy = context.Linenumbering.TextIncrement;

					pageSetup.LineNumberDistanceFromText = context.Linenumbering.TextOffset;
					// TextRestartOnPage true restarts numbering per page, otherwise per section.
					// The same settings go to every section that exists after the body is read.
					pageSetup.LineNumberRestartSetting = context.Linenumbering.TextRestartOnPage ? LineNumberRestartSetting.PerPage : LineNumberRestartSetting.PerSection;
				}
			}
		}

		public static void ReadSection(OdtXmlTextReader reader, OdtReaderContext context)
		{
			Section oldSection = context.GetLastSection();
			// The new section is cloned from the current last one and added before its blocks are
			// read. That makes it the last section, for any lookups made during ReadBlocks.
			Section section = (Section)oldSection.CreateCloneInstance(context.Document);

			foreach (HeaderFooter headerFooter in oldSection.HeadersFooters)
			{
				section.HeadersFooters.Add(headerFooter.Clone(true));
			}

			section.PageSetup.SectionStart = SectionStart.Continuous;
			context.Document.Sections.Add(section);

			String styleName = null;

			foreach (KeyValuePair<String, String> attribute in reader.GetAttributes())
			{
				if (attribute.Key == "text:style-name")
				{
					styleName = attribute.Value;
					continue;
				}

				OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
			}

			// The text:style-name must name a section style that has already been read. Its column
			// layout replaces the cloned one.
			OdtSectionStyle sectionStyle = context.SectionStyles[styleName];
			section.PageSetup.TextColumns = sectionStyle.TextColumnCollection;

			foreach (OdtBlock block in BlockContentReader.ReadBlocks(reader, context))
			{
				section.Blocks.Add(block.Block);

				if (block.PageNumber != null)
				{
					section.PageSetup.PageStartingNumber = block.PageNumber;
				}
			}
		}

		public static void ReadDocument(OdtXmlTextReader reader, OdtReaderContext context)
		{
			foreach (String nodeName in reader.ReadChildren())
			{
				if (nodeName == "office:font-face-decls")
				{
					DocumentStyleReader.ReadFontFaceDecls(reader, context);
					continue;
				}

				else if (nodeName == "office:automatic-styles")
				{
					DocumentStyleReader.ReadAutomaticStyles(reader, context);
					continue;
				}

				if (nodeName == "office:body")
				{
					ReadBody(reader, context);
					continue;
				}
			}
		}
	}
}
