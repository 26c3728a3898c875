/*
 * Writes the main document body as WordprocessingML, section by section: each section's blocks,
 * then a w:sectPr element holding page setup, header and footer references, note settings and any
 * tracked change to the section properties. Each header or footer reference adds a relationship as
 * it is written and pushes a job onto PostponedActions, which later creates that header or footer
 * part. The section field holds the section currently being written; the parameterless
 * WriteSectionProperties callback and the fallback lookup both read it, so they only work while
 * Write is running. Header, footer and note relationship ids come from the current Relationships
 * count, so the order of additions decides each id.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Office.Text;
using RalsaLin.Office.Tables;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.FileFormats;
using RalsaLin.Office.Graphics;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Collections;
using RalsaLin.Office.OpenXml.Internal;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Document.OpenXml.Preservation;

namespace RalsaLin.Office.Document.OpenXml {
	sealed class DocumentWriterStrategy : BlockWriterStrategyBase {
		/// <summary>
		/// Taken once from the write context. When true, every section that writes references also
		/// writes the even-page header and footer references.
		/// </summary>
		readonly bool writeEvenOddHeaderFooter;
		/// <summary>
		/// A single blank HeaderFooter reused for every fallback slot, footers included, even
		/// though its type is HeaderDefault.
		/// </summary>
		readonly HeaderFooter emptyHeaderFooter;
		Section section;
		/// <summary>
		/// Becomes true once any section writes references. After that, a later section with an
		/// empty collection still goes through the full reference writing instead of returning
		/// early.
		/// </summary>
		bool isSomeHeaderFooterWritten;
		bool isTrialParaWritten;
		/// <summary>
		/// These counters name the header{n}.xml and footer{n}.xml parts. They count written
		/// references, not distinct HeaderFooter objects: two sections that each write a default
		/// header produce header1.xml and header2.xml.
		/// </summary>
		int headerCounter;
		int footerCounter;

		public DocumentWriterStrategy(WriteContext writeContext, int paragraphCounter)
			: base(writeContext, writeContext.DocumentRels, paragraphCounter) {
			this.writeEvenOddHeaderFooter = writeContext.EvenAndOddHeaders;
			this.emptyHeaderFooter = new HeaderFooter(Document, HeaderFooterType.HeaderDefault);
		}

		public void Write(XWriter writer) {
			int sectionCounter = 0;
			foreach (Section section in Document.Sections) {
				// Kept in a field because the callback overload that WriteBlocks receives takes no
				// section argument.
				this.section = section;
				var lastSection = (sectionCounter == Document.Sections.Count - 1);
				// Non-final sections hand WriteSectionProperties to WriteBlocks as a callback. The
				// final section passes null and writes its w:sectPr directly after its blocks.
				WriteBlocks(writer, section.Blocks, lastSection ? null : (Action<XWriter>)WriteSectionProperties);
				// A non-final section that is empty, or whose last block is not a paragraph, gets
				// an extra EmptyParagraph that carries its section properties.
				if (lastSection)
					WriteSectionProperties(writer);
				else if (section.Blocks.Count == 0 || section.Blocks[section.Blocks.Count - 1].ElementType != ElementType.Paragraph)
					WriteParagraph(writer, EmptyParagraph, WriteSectionProperties);
				sectionCounter++;
			}
			// Throws when HashFactorB is below HashFactorA, ParagraphCounter is below -1, and no
			// trial header was built during the loop.
			if (Document.HashFactorB < Document.HashFactorA && ParagraphCounter < -1 && !isTrialParaWritten)
				throw new Exception("Lcnc");
		}

		public void WriteRelationships() {
			WriteRels("document.xml", null);
		}

		/// <summary>
		/// Returns the document-level relationships kept from loading when the document's Tag holds
		/// DocumentPreservationData, and null otherwise. The blocks argument is not used.
		/// </summary>
		protected override ReadOnlyDictionary<string, Relationship> GetPreservedRels(BlockCollection blocks) {
			var preservationData = Document.Tag as DocumentPreservationData;;
			if (preservationData != null)
				return preservationData.DocumentRels;
			return null;
		}

		public string AddNoteRels(string relativePath, string relationshipType, string rIdPrefix) {
			// The id is the prefix plus the current count. For example, prefix "rId" with 5
			// existing entries gives "rId5".
			var rId = rIdPrefix + Relationships.Count.ToString(CultureInfo.InvariantCulture);
			Relationships.Add(new KeyValuePair<string, Relationship>(rId, new Relationship(relativePath, relationshipType, false)));
			return rId;
		}

		public string AddCustomXmlPartRelationship(int idSuffix) {
			// Both the id and the target use idSuffix, so a suffix of 2 gives an id ending in 2
			// that points at /customXml/item2.xml. Repeating a suffix would repeat the id.
			var rId = "customXmlRid" + idSuffix.ToString(CultureInfo.InvariantCulture);
			Relationships.Add(new KeyValuePair<string, Relationship>(rId, new Relationship("/customXml/item" + idSuffix.ToString(CultureInfo.InvariantCulture) + ".xml", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/customXml", false)));
			return rId;
		}

		protected override void WriteSectionProperties(XWriter writer) {
			WriteSectionProperties(writer, section.PageSetup, section.HeadersFooters, section.FootnoteSettings, section.EndnoteSettings, section.SectionPropertiesRevision);
		}

		/// <summary>
		/// Children are written into w:sectPr in exactly this sequence, so a new element has to be
		/// inserted at its matching position.
		/// </summary>
		void WriteSectionProperties(XWriter writer, PageSetup pageSetup, HeaderFooterCollection headerFooters, NoteSettings footnoteSettings, NoteSettings endnoteSettings, SectionPropertiesRevision sectionPropertiesRevision) {
			PageSetupPreservationData preservationData = null;
			// Paper-source XML kept from loading is only looked up when preservation is enabled.
			// It is written verbatim between the margins and the page borders.
			if (Preservation != null)
				preservationData = pageSetup.Tag as PageSetupPreservationData;
			writer.WriteStartElement("w:sectPr");

			var writeTitlePage = false;
			// headerFooters is null in the nested call for a revision, so the earlier properties
			// inside w:sectPrChange never carry references or a title-page flag.
			if (headerFooters != null)
				WriteHeaderFooters(writer, headerFooters, out writeTitlePage);

			// NewPage is left out; every other start type is written as w:type.
			if (pageSetup.SectionStart != SectionStart.NewPage)
				writer.WriteElement("w:type", "w:val", OpenXmlConvert.FromSectionStart(pageSetup.SectionStart));

			OpenXmlWriterHelper.WritePageSize(writer, pageSetup);
			OpenXmlWriterHelper.WriteMargins(writer, pageSetup.PageMargins);

			if ((preservationData != null) && (!String.IsNullOrEmpty(preservationData.PaperSrc)))
				writer.WriteRaw(preservationData.PaperSrc);

			OpenXmlWriterHelper.WritePageBorders(writer, pageSetup);
			OpenXmlWriterHelper.WriteLineNumberOptions(writer, pageSetup);
			OpenXmlWriterHelper.WritePageNumberType(writer, pageSetup);
			OpenXmlWriterHelper.WritePageColumns(writer, pageSetup.TextColumns);

			// OnlyAllowEditingOfFormFields is nullable. True writes a bare w:formProt, false
			// writes w:val="0", and null writes nothing.
			if (pageSetup.OnlyAllowEditingOfFormFields == true) {
				writer.WriteElement("w:formProt");
			} else if (pageSetup.OnlyAllowEditingOfFormFields == false) {
				writer.WriteStartElement("w:formProt");
				writer.WriteAttribute("w:val", "0");
				writer.WriteEndElement();
			}

			if (pageSetup.VerticalAlignment != PageVerticalAlignment.Top)
				writer.WriteElement("w:vAlign", "w:val", OpenXmlConvert.FromPageVerticalAlignment(pageSetup.VerticalAlignment));

			// WriteHeaderFooters sets this only when the section has its own first-page header or
			// footer.
			if (writeTitlePage) {
				writer.WriteStartElement("w:titlePg");
				writer.WriteEndElement();
			}

			WriteDocumentGrid(writer, pageSetup.DocumentGrid);

			if (!footnoteSettings.AreDefault())
				OpenXmlWriter.WriteNoteSettings(writer, footnoteSettings);

			if (!endnoteSettings.AreDefault())
				OpenXmlWriter.WriteNoteSettings(writer, endnoteSettings);

			if (pageSetup.RightToLeft)
				writer.WriteElement("w:bidi");

			// Recurses once with the revision's earlier page setup and note settings. Passing a
			// null revision stops any deeper recursion.
			if (sectionPropertiesRevision != null) {
				writer.WriteStartElement("w:sectPrChange");
				OpenXmlWriterHelper.WriteRevisionAttributes(writer, sectionPropertiesRevision);
				this.WriteSectionProperties(writer, sectionPropertiesRevision.PageSetup, null, sectionPropertiesRevision.FootnoteSettings, sectionPropertiesRevision.EndnoteSettings, null);
				writer.WriteEndElement();
			}

			writer.WriteEndElement();
		}

		void WriteDocumentGrid(XWriter writer, DocumentGrid documentGrid) {
			// With no grid, a w:docGrid carrying only a line pitch of 360 is written.
			if (documentGrid == null) {
				writer.WriteElement("w:docGrid", "w:linePitch", 360);
				return;
			}

			writer.WriteStartElement("w:docGrid");
			writer.WriteAttribute("w:type", OpenXmlConvert.FromDocumentGridType(documentGrid.Type));
			writer.WriteAttribute("w:charSpace", documentGrid.CharPitch);
			writer.WriteAttribute("w:linePitch", documentGrid.LinePitch);
			writer.WriteEndElement();
		}

		void WriteHeaderFooters(XWriter writer, HeaderFooterCollection collection, out bool writeTitlePage) {
			// Writes nothing, and no title page, when ParagraphCounter is at least -1, the section
			// has no headers or footers, and no earlier section wrote any.
			if ((ParagraphCounter >= -1) && (collection.Count == 0) && (!isSomeHeaderFooterWritten)) {
				writeTitlePage = false;
				return;
			}
			isSomeHeaderFooterWritten = true;

			// When ParagraphCounter is below -1, the trial header takes the default, first and
			// even header slots ahead of the section's own headers. Footers are unaffected.
			var trialHeader = (ParagraphCounter < -1) ? CreateTrialHeader() : null;

			var headerDefault = trialHeader ?? collection[HeaderFooterType.HeaderDefault];
			var footerDefault = collection[HeaderFooterType.FooterDefault];
			// The default slots are always attempted. A missing default falls back to
			// GetFallbackHeader.
			WriteHeaderFooter(writer, headerDefault ?? GetFallbackHeader(HeaderFooterType.HeaderDefault), HeaderFooterType.HeaderDefault);
			WriteHeaderFooter(writer, footerDefault ?? GetFallbackHeader(HeaderFooterType.FooterDefault), HeaderFooterType.FooterDefault);

			var headerFirst = collection[HeaderFooterType.HeaderFirst];
			var footerFirst = collection[HeaderFooterType.FooterFirst];
			// The assignment inside the condition sets the out flag. A missing first-page header
			// or footer falls back to the default one, then to the fallback.
			if (writeTitlePage = (footerFirst != null || headerFirst != null)) {
				WriteHeaderFooter(writer, trialHeader ?? headerFirst ?? headerDefault ?? GetFallbackHeader(HeaderFooterType.HeaderFirst), HeaderFooterType.HeaderFirst);
				WriteHeaderFooter(writer, footerFirst ?? footerDefault ?? GetFallbackHeader(HeaderFooterType.FooterFirst), HeaderFooterType.FooterFirst);
			}

			if (writeEvenOddHeaderFooter) {
				WriteHeaderFooter(writer, trialHeader ?? collection[HeaderFooterType.HeaderEven] ?? headerDefault ?? GetFallbackHeader(HeaderFooterType.HeaderEven), HeaderFooterType.HeaderEven);
				WriteHeaderFooter(writer, collection[HeaderFooterType.FooterEven] ?? footerDefault ?? GetFallbackHeader(HeaderFooterType.FooterEven), HeaderFooterType.FooterEven);
			}
		}

		/// <summary>
		/// Returns null, which means no reference is written, for the first section or for a
		/// section that does not inherit. Otherwise it returns the shared blank header, which is
		/// written as an explicit empty part.
		/// </summary>
		HeaderFooter GetFallbackHeader(HeaderFooterType headerFooterType) {
			return OpenXmlWriterHelper.IsFirstSectionOrNoInherit(section, headerFooterType) ? null : emptyHeaderFooter;
		}

		/// <summary>
		/// Builds a centred, one-paragraph header of red bold runs around two blue underlined
		/// hyperlinks. Its texts are joined from fragments with Util.Aggregate. Building it sets
		/// isTrialParaWritten.
		/// </summary>
		HeaderFooter CreateTrialHeader() {
			var redBoldChar = new CharacterFormat { Bold = true, FontColor = Color.Red, Size = 12 };
			var lineChar = new CharacterFormat { FontColor = new Color(0, 0, 255), UnderlineStyle = UnderlineType.Single, Size = 12 };
			isTrialParaWritten = true;
			return new HeaderFooter(Document, HeaderFooterType.HeaderDefault,
				new Paragraph(Document,
					new Run(Document, Util.Aggregate(new[] { "Thi", "s docum", "ent was cr", "eated using a " })) { CharacterFormat = redBoldChar },
					new Hyperlink(Document, Util.Aggregate(new[] { "http://ww", "w.vendor.exa", "mple/document/fre", "e-vers", "ion" }),
						new Run(Document, Util.Aggregate(new[] { "Fre", "e ver", "sion" })) { CharacterFormat = lineChar }),
					new Run(Document, Util.Aggregate(new[] { " of GemBox.Document compo", "nent." })) { CharacterFormat = redBoldChar.Clone() },
					new SpecialCharacter(Document, SpecialCharacterType.LineBreak),
					new Run(Document, Util.Aggregate(new[] { "To remo", "ve this mes", "sage " })) { CharacterFormat = redBoldChar.Clone() },
					new Hyperlink(Document, Util.Aggregate(new[] { "http://ww", "w.vendor.example/document/pric", "elist" }),
						new Run(Document, Util.Aggregate(new[] { "purc", "hase Profes", "sional ver", "sion" })) { CharacterFormat = lineChar.Clone() }),
					new Run(Document, ".") { CharacterFormat = redBoldChar.Clone() }
				) { ParagraphFormat = new ParagraphFormat { Alignment = HorizontalAlignment.Center } }
			);
		}

		void WriteHeaderFooter(XWriter writer, HeaderFooter headerFooter, HeaderFooterType type) {
			if (headerFooter == null)
				return;

			if (headerFooter.Watermark != null)
				headerFooter.Watermark.UpdateBeforeSave();

			// A first-page slot whose header has a parent section and no blocks is skipped when no
			// earlier section has that slot filled.
			if (HeaderFooter.IsHeaderFooterTypeFirst(type)
				&& headerFooter.Parent != null
				&& GetPreviousHeaderAndFooter(headerFooter.Parent, type) == null
				&& headerFooter.Blocks.Count == 0) {
				return;
			}

			var isHeader = HeaderFooter.IsHeaderFooterTypeHeader(type);
			if (isHeader)
				headerCounter++;
			else
				footerCounter++;
			var relativePath = (isHeader ? "header" : "footer") + (isHeader ? headerCounter : footerCounter).ToString(CultureInfo.InvariantCulture) + ".xml";
			// The id is a fixed prefix plus the relationship count, and the counter picks the file
			// name. For example, with 7 relationships and this being the second header, the id
			// ends in 7 and the target is header2.xml.
			var rId = "gemHfRid" + Relationships.Count.ToString(CultureInfo.InvariantCulture);
			Relationships.Add(new KeyValuePair<string, Relationship>(rId, new Relationship(relativePath, isHeader ? "http://schemas.openxmlformats.org/officeDocument/2006/relationships/header" : "http://schemas.openxmlformats.org/officeDocument/2006/relationships/footer", false)));
			OpenXmlWriterHelper.WriteHeaderFooterReference(writer, isHeader, OpenXmlConvert.ToHeaderFooterType(type), rId);

			// Written only after the reference and relationship exist, so the queued part uses the
			// same relativePath.
			WriteHeaderFooterXml(relativePath, headerFooter, isHeader);
		}

		static HeaderFooter GetPreviousHeaderAndFooter(Section section, HeaderFooterType type) {
			var collection = section.ParentCollection;
			// Walks backward from the section just before this one. It returns the nearest filled
			// slot, or null for the first section or when no earlier section has one.
			for (int i = collection.IndexOf(section) - 1; i >= 0; i--) {
				var headerFooter = collection[i].HeadersFooters[type];
				if (headerFooter != null)
					return headerFooter;
			}
			return null;
		}

		void WriteHeaderFooterXml(string relativePath, HeaderFooter headerFooter, bool isHeader) {
			// The part is not created now; a job is pushed onto PostponedActions. That job writes
			// the root element and namespace declarations, then the blocks through a new
			// BlockWriterStrategy.
			PostponedActions.Push(() => PackageWriter.CreatePart("/word/" + relativePath,
				isHeader ? "application/vnd.openxmlformats-officedocument.wordprocessingml.header+xml" : "application/vnd.openxmlformats-officedocument.wordprocessingml.footer+xml", stream => {
					using (var headerFooterWriter = WriteContext.CreateWriter(stream)) {
						headerFooterWriter.WriteStartElement(isHeader ? "w:hdr" : "w:ftr");
						OpenXmlWriterHelper.WriteXmlDeclaration(headerFooterWriter,
							"xmlns:wpc=\"http://schemas.microsoft.com/office/word/2010/wordprocessingCanvas\"\r\nxmlns:mc=\"http://schemas.openxmlformats.org/markup-compatibility/2006\"\r\nxmlns:o=\"urn:schemas-microsoft-com:office:office\"\r\nxmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"\r\nxmlns:m=\"http://schemas.openxmlformats.org/officeDocument/2006/math\"\r\nxmlns:v=\"urn:schemas-microsoft-com:vml\"\r\nxmlns:wp14=\"http://schemas.microsoft.com/office/word/2010/wordprocessingDrawing\"\r\nxmlns:wp=\"http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing\"\r\nxmlns:w10=\"urn:schemas-microsoft-com:office:word\"\r\nxmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"\r\nxmlns:w14=\"http://schemas.microsoft.com/office/word/2010/wordml\"\r\nxmlns:w15=\"http://schemas.microsoft.com/office/word/2012/wordml\"\r\nxmlns:wpg=\"http://schemas.microsoft.com/office/word/2010/wordprocessingGroup\"\r\nxmlns:wpi=\"http://schemas.microsoft.com/office/word/2010/wordprocessingInk\"\r\nxmlns:wne=\"http://schemas.microsoft.com/office/word/2006/wordml\"\r\nxmlns:wps=\"http://schemas.microsoft.com/office/word/2010/wordprocessingShape\"\r\nmc:Ignorable=\"w14 wp14 w15\"\r\nxmlns:a=\"http://schemas.openxmlformats.org/drawingml/2006/main\"\r\nxmlns:pic=\"http://schemas.openxmlformats.org/drawingml/2006/picture\"");
						var headerFooterStrategy = new BlockWriterStrategy(writeContext);
						headerFooterStrategy.Write(headerFooterWriter, headerFooter.Blocks, relativePath);
						headerFooterWriter.WriteEndElement();
					}
				}, true));
		}
	}
}
