/*
 * Writes the main document body: it walks the sections, writes each section's blocks through the
 * base block writer, and emits one w:sectPr per section. For a non-last section the w:sectPr goes
 * inside a trailing paragraph; for the last it goes straight after the blocks. Header and footer
 * references in a w:sectPr each add an entry to Relationships and push the part's own XML onto
 * PostponedActions, so those parts are produced later. The `section` field holds the section being
 * written, and the parameterless WriteSectionProperties and GetFallbackHeader read it, so both
 * only work while Write runs. Note and custom XML relationships join the same Relationships list.
 */
using RalsaLin.Collections;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Document.Tracking;
using RalsaLin.OpenXml.Xml;
using System;
using System.Collections.Generic;
namespace RalsaLin.Document.OpenXml {
internal sealed class DocumentWriterStrategy : BlockWriterStrategyBase {
readonly bool writeEvenOddHeaderFooter;
/// <summary>
/// GetFallbackHeader returns this instance when IsFirstSectionOrNoInherit is false, so a missing
/// header or footer still gets a reference to an empty part. The one instance is reused and becomes
/// a new part file each time it is written.
/// </summary>
readonly HeaderFooter emptyHeaderFooter;
Section section;
/// <summary>
/// Once set, later sections with empty collections no longer return early from WriteHeaderFooters
/// and emit fallback references instead.
/// </summary>
bool isSomeHeaderFooterWritten;
/// <summary>
/// Set only by CreateTrialHeader and checked at the end of Write.
/// </summary>
bool isTrialParaWritten;
/// <summary>
/// Header and footer counters number the part names across the whole document, giving header1.xml,
/// header2.xml and so on.
/// </summary>
int headerCounter = 0;
int footerCounter = 0;
public DocumentWriterStrategy(WriteContext writeContext, int paragraphCounter) : base(writeContext, writeContext.DocumentRels, paragraphCounter) {
writeEvenOddHeaderFooter = writeContext.EvenAndOddHeaders;
emptyHeaderFooter = new HeaderFooter(Document, HeaderFooterType.HeaderDefault);
}
public void Write(XWriter writer) {
int count = 0;
foreach(Section section0 in Document.Sections) {
section = section0;
bool lastSection = count == Document.Sections.Count - 1;
// The last section passes no callback because its w:sectPr is written after the blocks. Other
// sections hand WriteSectionProperties to WriteBlocks to place it.
WriteBlocks(writer, section.Blocks, lastSection ? (Action<XWriter>)null : WriteSectionProperties);
if(!lastSection) {
// An empty section, or one ending in a non-paragraph block such as a table, gets an extra empty
// paragraph to carry the section break. Otherwise the break would have no paragraph to sit in.
if(section.Blocks.Count == 0 || section.Blocks[section.Blocks.Count - 1].ElementType != ElementType.Paragraph)
WriteParagraph(writer, EmptyParagraph, WriteSectionProperties);
} else
WriteSectionProperties(writer);
count++;
}
// Runs after every section is written and throws when these counter and hash conditions hold but
// CreateTrialHeader never ran.
if(Document.HashFactorB < Document.HashFactorA && ParagraphCounter < -1 && !isTrialParaWritten)
throw new Exception("Lcnc");
}
public void WriteRelationships() {
WriteRels("document.xml", null);
}
protected override ReadOnlyDictionary<string, Relationship>/*?*/ GetPreservedRels(BlockCollection blocks) {
// The blocks argument is ignored. The result depends only on whether Document.Tag holds
// DocumentPreservationData.
DocumentPreservationData/*?*/ data = Document.Tag as DocumentPreservationData;
return data == null ? null : data.DocumentRels;
}
public string AddNoteRels(string relativePath, string relationshipType, string rIdPrefix) {
// The id is the prefix plus the current list size, so a prefix of "note" with four entries gives
// "note4". Because each Add raises Count, repeated calls give distinct ids.
string id = rIdPrefix + Relationships.Count;
Relationships.Add(new KeyValuePair<string, Relationship>(id, new Relationship(relativePath, relationshipType, false)));
return id;
}
public string AddCustomXmlPartRelationship(int idSuffix) {
// The id depends only on idSuffix: suffix 2 gives "customXmlRid2" pointing at
// /customXml/item2.xml. Callers must therefore pass distinct suffixes.
string id = "customXmlRid" + idSuffix;
Relationships.Add(new KeyValuePair<string, Relationship>(id, new Relationship("/customXml/item" + idSuffix + ".xml", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/customXml", false)));
return id;
}
protected override void WriteSectionProperties(XWriter writer) {
WriteSectionProperties(writer, section.PageSetup, section.HeadersFooters, section.FootnoteSettings, section.EndnoteSettings, section.SectionPropertiesRevision);
}
/// <summary>
/// The child elements are written in the order the w:sectPr schema sequence requires. The recursive
/// call for w:sectPrChange passes null headers and a null revision, so the nested copy holds no
/// references and no further changes.
/// </summary>
void WriteSectionProperties(XWriter writer, PageSetup pageSetup, HeaderFooterCollection/*?*/ headerFooters, NoteSettings footnoteSettings, NoteSettings endnoteSettings, SectionPropertiesRevision/*?*/ sectionPropertiesRevision) {
PageSetupPreservationData/*?*/ pageSetupPreservationData = null;
// Preserved paper-source XML is only looked up when preservation is active.
if(Preservation != null)
pageSetupPreservationData = pageSetup.Tag as PageSetupPreservationData;
writer.WriteStartElement("w:sectPr");
bool writeTitlePage = false;
if(headerFooters != null)
WriteHeaderFooters(writer, headerFooters, out writeTitlePage);
// NewPage is the default section start, so w:type is written only for other values.
if(pageSetup.SectionStart != SectionStart.NewPage)
writer.WriteElement("w:type", "w:val", OpenXmlConvert.FromSectionStart(pageSetup.SectionStart));
OpenXmlWriterHelper.WritePageSize(writer, pageSetup);
OpenXmlWriterHelper.WriteMargins(writer, pageSetup.PageMargins);
// The preserved PaperSrc is raw XML and is copied out unchanged.
if(pageSetupPreservationData != null && !string.IsNullOrEmpty(pageSetupPreservationData.PaperSrc))
writer.WriteRaw(pageSetupPreservationData.PaperSrc);
OpenXmlWriterHelper.WritePageBorders(writer, pageSetup);
OpenXmlWriterHelper.WriteLineNumberOptions(writer, pageSetup);
OpenXmlWriterHelper.WritePageNumberType(writer, pageSetup);
OpenXmlWriterHelper.WritePageColumns(writer, pageSetup.TextColumns);
// The nullable flag has three results: true writes a bare w:formProt, false writes w:val="0", and
// null writes nothing.
if(pageSetup.OnlyAllowEditingOfFormFields == true)
writer.WriteElement("w:formProt");
else if(pageSetup.OnlyAllowEditingOfFormFields == false) {
writer.WriteStartElement("w:formProt");
writer.WriteAttribute("w:val", "0");
writer.WriteEndElement();
}
if(pageSetup.VerticalAlignment != PageVerticalAlignment.Top)
writer.WriteElement("w:vAlign", "w:val", OpenXmlConvert.FromPageVerticalAlignment(pageSetup.VerticalAlignment));
// The flag comes from WriteHeaderFooters and is true when the section has a first-page header or
// footer.
if(writeTitlePage) {
writer.WriteStartElement("w:titlePg");
writer.WriteEndElement();
}
WriteDocumentGrid(writer, pageSetup.DocumentGrid);
if(!footnoteSettings.AreDefault())
OpenXmlWriter.WriteNoteSettings(writer, footnoteSettings);
if(!endnoteSettings.AreDefault())
OpenXmlWriter.WriteNoteSettings(writer, endnoteSettings);
if(pageSetup.RightToLeft)
writer.WriteElement("w:bidi");
if(sectionPropertiesRevision != null) {
writer.WriteStartElement("w:sectPrChange");
OpenXmlWriterHelper.WriteRevisionAttributes(writer, sectionPropertiesRevision);
WriteSectionProperties(writer, sectionPropertiesRevision.PageSetup, null, sectionPropertiesRevision.FootnoteSettings, sectionPropertiesRevision.EndnoteSettings, null);
writer.WriteEndElement();
}
writer.WriteEndElement();//sectPr
}
void WriteDocumentGrid(XWriter writer, DocumentGrid documentGrid) {
// With no grid, only a default w:docGrid with linePitch 360 is written.
if(documentGrid == null)
writer.WriteElement("w:docGrid", "w:linePitch", 360);
else {
writer.WriteStartElement("w:docGrid");
writer.WriteAttribute("w:type", OpenXmlConvert.FromDocumentGridType(documentGrid.Type));
writer.WriteAttribute("w:charSpace", documentGrid.CharPitch);
writer.WriteAttribute("w:linePitch", documentGrid.LinePitch);
writer.WriteEndElement();
}
}
void WriteHeaderFooters(XWriter writer, HeaderFooterCollection collection, out bool writeTitlePage) {
// Returns early only when no trial header is needed, the collection is empty and no earlier
// section wrote a reference. Leading sections without headers therefore emit none.
if(ParagraphCounter >= -1 && collection.Count == 0 && !isSomeHeaderFooterWritten) {
writeTitlePage = false;
return;
}
isSomeHeaderFooterWritten = true;
// When ParagraphCounter is below -1, the generated header replaces the default, first and even
// headers, but not the footers.
HeaderFooter/*?*/ trialHeader = ParagraphCounter < -1 ? CreateTrialHeader() : null;
HeaderFooter/*?*/ headerDefault = trialHeader ?? collection[HeaderFooterType.HeaderDefault];
HeaderFooter/*?*/ footerDefault = collection[HeaderFooterType.FooterDefault];
WriteHeaderFooter(writer, headerDefault ?? GetFallbackHeader(HeaderFooterType.HeaderDefault), HeaderFooterType.HeaderDefault);
WriteHeaderFooter(writer, footerDefault ?? GetFallbackHeader(HeaderFooterType.FooterDefault), HeaderFooterType.FooterDefault);
HeaderFooter/*?*/ headerFirst = collection[HeaderFooterType.HeaderFirst];
HeaderFooter/*?*/ footerFirst = collection[HeaderFooterType.FooterFirst];
// If a section defines only FooterFirst, the title page is enabled. Its first header then falls
// back to headerDefault, or to the empty fallback.
writeTitlePage = footerFirst != null || headerFirst != null;
if(writeTitlePage) {
WriteHeaderFooter(writer, trialHeader ?? headerFirst ?? headerDefault ?? GetFallbackHeader(HeaderFooterType.HeaderFirst), HeaderFooterType.HeaderFirst);
WriteHeaderFooter(writer, footerFirst ?? footerDefault ?? GetFallbackHeader(HeaderFooterType.FooterFirst), HeaderFooterType.FooterFirst);
}
// Even-page references are written only when the document-wide EvenAndOddHeaders flag was set at
// construction.
if(writeEvenOddHeaderFooter) {
WriteHeaderFooter(writer, trialHeader ?? collection[HeaderFooterType.HeaderEven] ?? headerDefault ?? GetFallbackHeader(HeaderFooterType.HeaderEven), HeaderFooterType.HeaderEven);
WriteHeaderFooter(writer, collection[HeaderFooterType.FooterEven] ?? footerDefault ?? GetFallbackHeader(HeaderFooterType.FooterEven), HeaderFooterType.FooterEven);
}
}
HeaderFooter/*?*/ GetFallbackHeader(HeaderFooterType headerFooterType) {
// Null makes WriteHeaderFooter write no reference, so the section inherits. The empty instance
// forces a blank header or footer instead.
return OpenXmlWriterHelper.IsFirstSectionOrNoInherit(section, headerFooterType) ? null : emptyHeaderFooter;
}
/// <summary>
/// Builds a one-paragraph centred header from bold red runs, two hyperlinks and a line break, and
/// records that it was used.
/// </summary>
HeaderFooter CreateTrialHeader() {
CharacterFormat defaultCharacterFormat = new CharacterFormat() {
Bold = true,
FontColor = Color.Red,
Size = 12,
};
CharacterFormat defaultHyperlinkFormat = new CharacterFormat() {
FontColor = new Color(0, 0, 255),
UnderlineStyle = UnderlineType.Single,
Size = 12,
};
isTrialParaWritten = true;
return new HeaderFooter(Document, HeaderFooterType.HeaderDefault, new Block[] { new Paragraph(Document, 
new Inline[] { 
new Run(Document, Util.Aggregate(new string[] { "Thi", "s docum", "ent was cr", "eated using a "})) { CharacterFormat = defaultCharacterFormat },
new Hyperlink(Document, Util.Aggregate(new string[] { "http://ww", "w.docvend", "or.example/document/fre", "e-vers", "ion" }), new Inline[] { new Run(Document, Util.Aggregate(new string[] { "Fre", "e ver", "sion" })) { CharacterFormat = defaultHyperlinkFormat } } ),
new Run(Document, Util.Aggregate(new string[] { " of RalsaLin.Document compo", "nent."})) { CharacterFormat = defaultCharacterFormat?.Clone() },
new SpecialCharacter(Document, SpecialCharacterType.LineBreak),
new Run(Document, Util.Aggregate(new string[] { "To remo", "ve this mes", "sage "})) { CharacterFormat = defaultCharacterFormat?.Clone() },
new Hyperlink(Document, Util.Aggregate(new string[] { "http://ww", "w.docvend", "or.example/document/pric", "elist"}), new Inline[] { new Run(Document, Util.Aggregate(new string[] { "purc", "hase Profes", "sional ver", "sion" })) { CharacterFormat = defaultHyperlinkFormat?.Clone() } } ),
new Run(Document, ".") { CharacterFormat = defaultCharacterFormat?.Clone() }
}) { ParagraphFormat = new ParagraphFormat() { Alignment = HorizontalAlignment.Center } } });
}
void WriteHeaderFooter(XWriter writer, HeaderFooter headerFooter, HeaderFooterType type) {
if(headerFooter == null)
return;
// The watermark is refreshed before the header's blocks are serialized later.
if(headerFooter.Watermark != null)
headerFooter.Watermark.UpdateBeforeSave();
// An empty first-page header or footer owned by a section is dropped when no earlier section
// defines that type, since there is nothing to override.
if(HeaderFooter.IsHeaderFooterTypeFirst(type)) {
Section/*?*/ parentSection = headerFooter.Parent;
if(parentSection != null && GetPreviousHeaderAndFooter(parentSection, type) == null && headerFooter.Blocks.Count == 0)
return;
}
bool isHeader = HeaderFooter.IsHeaderFooterTypeHeader(type);
if(isHeader)
headerCounter++;
else
footerCounter++;
// For example, the second header written in the document becomes header2.xml.
string relativePath = string.Concat(isHeader ? "header" : "footer", (isHeader ? headerCounter : footerCounter).ToString(), ".xml");
// The id number is the list size before adding, so with seven entries the id is "gemHfRid7".
string rId = "gemHfRid" + Relationships.Count.ToString();
Relationships.Add(new KeyValuePair<string, Relationship>(rId, new Relationship(relativePath, isHeader ? "http://schemas.openxmlformats.org/officeDocument/2006/relationships/header" : "http://schemas.openxmlformats.org/officeDocument/2006/relationships/footer", false)));
OpenXmlWriterHelper.WriteHeaderFooterReference(writer, isHeader, OpenXmlConvert.ToHeaderFooterType(type), rId);
WriteHeaderFooterXml(relativePath, headerFooter, isHeader);
}
static HeaderFooter/*?*/ GetPreviousHeaderAndFooter(Section section, HeaderFooterType type) {
SectionCollection sections = section.ParentCollection;
// Scans backwards from the section just before this one and returns the nearest non-null header or
// footer of the same type.
for(int i = sections.IndexOf(section) - 1; i >= 0; i--) {
HeaderFooter/*?*/ headerFooter = sections[i].HeadersFooters[type];
if(headerFooter != null)
return headerFooter;
}
return null;
}
void WriteHeaderFooterXml(string relativePath, HeaderFooter headerFooter, bool isHeader) {
// The part is written later, when PostponedActions is processed, not inside the w:sectPr. The
// lambda captures relativePath and the header or footer.
PostponedActions.Push(() => {
PackageWriter.CreatePart("/word/" + relativePath, isHeader ? "application/vnd.openxmlformats-officedocument.wordprocessingml.header+xml" : "application/vnd.openxmlformats-officedocument.wordprocessingml.footer+xml", stream => {
using(XWriter writer = WriteContext.CreateWriter(stream)) {
writer.WriteStartElement(isHeader ? "w:hdr" : "w:ftr");
OpenXmlWriterHelper.WriteXmlDeclaration(writer,
"xmlns:wpc=\"http://schemas.microsoft.com/office/word/2010/wordprocessingCanvas\"\r\n" +
"xmlns:mc=\"http://schemas.openxmlformats.org/markup-compatibility/2006\"\r\n" +
"xmlns:o=\"urn:schemas-microsoft-com:office:office\"\r\n" +
"xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"\r\n" +
"xmlns:m=\"http://schemas.openxmlformats.org/officeDocument/2006/math\"\r\n" +
"xmlns:v=\"urn:schemas-microsoft-com:vml\"\r\n" +
"xmlns:wp14=\"http://schemas.microsoft.com/office/word/2010/wordprocessingDrawing\"\r\n" +
"xmlns:wp=\"http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing\"\r\n" +
"xmlns:w10=\"urn:schemas-microsoft-com:office:word\"\r\n" +
"xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"\r\n" +
"xmlns:w14=\"http://schemas.microsoft.com/office/word/2010/wordml\"\r\n" +
"xmlns:w15=\"http://schemas.microsoft.com/office/word/2012/wordml\"\r\n" +
"xmlns:wpg=\"http://schemas.microsoft.com/office/word/2010/wordprocessingGroup\"\r\n" +
"xmlns:wpi=\"http://schemas.microsoft.com/office/word/2010/wordprocessingInk\"\r\n" +
"xmlns:wne=\"http://schemas.microsoft.com/office/word/2006/wordml\"\r\n" +
"xmlns:wps=\"http://schemas.microsoft.com/office/word/2010/wordprocessingShape\"\r\n" +
"mc:Ignorable=\"w14 wp14 w15\"\r\n" +
"xmlns:a=\"http://schemas.openxmlformats.org/drawingml/2006/main\"\r\n" +
"xmlns:pic=\"http://schemas.openxmlformats.org/drawingml/2006/picture\"");
// Each header or footer part gets its own block writer, which is given the part's relative path.
BlockWriterStrategy blockWriterStrategy = new BlockWriterStrategy(writeContext);
blockWriterStrategy.Write(writer, headerFooter.Blocks, relativePath);
writer.WriteEndElement();
}
}, true);
});
}
}
}
