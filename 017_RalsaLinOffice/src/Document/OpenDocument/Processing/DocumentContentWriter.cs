/*
 * Writes the office:document-content root, declaring its namespace prefixes and office:version
 * 1.3. It then writes font faces and automatic styles, then office:body with a single office:text.
 * The text holds each section in order. A document whose only section is empty gets one default
 * paragraph. Each later section with a continuous start is wrapped in a named text:section. Any
 * other later section is preceded by a soft page break. An empty non-continuous section gets its
 * own default paragraph from context.SectionDefaultParagraphs.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.OpenDocument.Styles;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	internal static class DocumentContentWriter
	{
		private static void WriteBody(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer.StartElement("office:body");
			WriteText(writer, context);
			writer.EndElement();
		}

		private static void WriteSection(OdtXmlTextWriter writer, OdtWriterContext context, Section section, Int32 index)
		{
			// GetValueOrDefault yields null for a section with no entry in SectionStyleNames.
			writer.StartElement("text:section").WithAttribute("text:name", $"Sect{index}").WithAttribute("text:style-name", context.SectionStyleNames.GetValueOrDefault(section));

			BlockContentWriter.WriteBlocks(writer, context, section.Blocks);

			writer.EndElement();
		}

		private static void WriteText(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			writer.StartElement("office:text").WithAttribute("text:use-soft-page-breaks", "true");

			if (context.Document.Sections.Count == 1 && context.Document.Sections[0].Blocks.Count == 0)
			{
				BlockContentWriter.WriteParagraph(writer, context, context.DefaultParagraph);
			}

			else {
				// Counts only sections written as text:section, so names run without gaps.
				// Example: sections [page, continuous, page, continuous] give Sect0 at i=1 and
				// Sect1 at i=3.
				Int32 sectionIndex = 0;
				for (Int32 i = 0; i < context.Document.Sections.Count; i++)
				{
					Section section = context.Document.Sections[i];

					// The first section is never wrapped, even when it is continuous. An empty
					// continuous section writes its (empty) block list and no default paragraph.
					if (i != 0 && section.PageSetup.SectionStart == SectionStart.Continuous)
					{
						WriteSection(writer, context, section, sectionIndex++);
						continue;
					}

					if (i != 0)
					{
						// Separates each non-continuous section from the previous one with a soft
						// page break.
						writer.WriteEmptyElement("text:soft-page-break");
					}

					if (section.Blocks.Count == 0)
					{
						BlockContentWriter.WriteParagraph(writer, context, context.SectionDefaultParagraphs[i]);
					}

					else
					{
						BlockContentWriter.WriteBlocks(writer, context, section.Blocks);
					}
				}
			}

			writer.EndElement();
		}

		public static void WriteDocumentContent(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			// The returned writer is closed last, after fonts, styles and body have been written
			// inside the root.
			OdtXmlTextWriter documentWriter = writer.StartElement("office:document-content").
				WithAttribute("xmlns:anim", "urn:oasis:names:tc:opendocument:xmlns:animation:1.0").
				WithAttribute("xmlns:chart", "urn:oasis:names:tc:opendocument:xmlns:chart:1.0").
				WithAttribute("xmlns:config", "urn:oasis:names:tc:opendocument:xmlns:config:1.0").
				WithAttribute("xmlns:db", "urn:oasis:names:tc:opendocument:xmlns:database:1.0").
				WithAttribute("xmlns:dc", "http://purl.org/dc/elements/1.1/").
				WithAttribute("xmlns:dr3d", "urn:oasis:names:tc:opendocument:xmlns:dr3d:1.0").
				WithAttribute("xmlns:draw", "urn:oasis:names:tc:opendocument:xmlns:drawing:1.0").
				WithAttribute("xmlns:fo", "urn:oasis:names:tc:opendocument:xmlns:xsl-fo-compatible:1.0").
				WithAttribute("xmlns:form", "urn:oasis:names:tc:opendocument:xmlns:form:1.0").
				WithAttribute("xmlns:grddl", "http://www.w3.org/2003/g/data-view#").
				WithAttribute("xmlns:math", "http://www.w3.org/1998/Math/MathML").
				WithAttribute("xmlns:meta", "urn:oasis:names:tc:opendocument:xmlns:meta:1.0").
				WithAttribute("xmlns:number", "urn:oasis:names:tc:opendocument:xmlns:datastyle:1.0").
				WithAttribute("xmlns:office", "urn:oasis:names:tc:opendocument:xmlns:office:1.0").
				WithAttribute("xmlns:presentation", "urn:oasis:names:tc:opendocument:xmlns:presentation:1.0").
				WithAttribute("xmlns:script", "urn:oasis:names:tc:opendocument:xmlns:script:1.0").
				WithAttribute("xmlns:smil", "urn:oasis:names:tc:opendocument:xmlns:smil-compatible:1.0").
				WithAttribute("xmlns:style", "urn:oasis:names:tc:opendocument:xmlns:style:1.0").
				WithAttribute("xmlns:svg", "urn:oasis:names:tc:opendocument:xmlns:svg-compatible:1.0").
				WithAttribute("xmlns:table", "urn:oasis:names:tc:opendocument:xmlns:table:1.0").
				WithAttribute("xmlns:text", "urn:oasis:names:tc:opendocument:xmlns:text:1.0").
				WithAttribute("xmlns:xforms", "http://www.w3.org/2002/xforms").
				WithAttribute("xmlns:xhtml", "http://www.w3.org/1999/xhtml").
				WithAttribute("xmlns:xlink", "http://www.w3.org/1999/xlink").
				WithAttribute("office:version", "1.3");

			// Styles are written ahead of the body. The reader finalizes style families when it
			// reaches office:body, so they must already be present.
			DocumentStyleWriter.WriteFontFaceDecls(writer, context);
			DocumentStyleWriter.WriteAutomaticStyles(writer, context);

			WriteBody(writer, context);
			documentWriter.EndElement();
		}
	}
}
