/*
 * Writes the font table part: three fixed font entries first, then each font listed in
 * Document.EmbeddedFonts. Each embedded style's bytes go to a separate /word/fonts part, with the
 * first 32 bytes XORed with a random GUID key, and get a relationship and an embed element
 * carrying that key. The static Write builds one instance inside WriteOpenXmlPart, and fontIndex
 * and rels build up over every font. The rels are written only after all fonts, so they cover
 * every embedded file.
 */
using RalsaLin.OpenXml.Xml;
using System;
using System.Collections.Generic;
namespace RalsaLin.Document.OpenXml {
class FontTablePartWriter {
readonly WriteContext writeContext;
public static void Write(WriteContext writeContext) {
writeContext.WriteOpenXmlPart("fontTable", "/word/fontTable.xml", "application/vnd.openxmlformats-officedocument.wordprocessingml.fontTable+xml", writer => {
FontTablePartWriter strategy = new FontTablePartWriter(writeContext);
strategy.WriteFonts(writer);
writeContext.WriteRelationships(strategy.rels, "/word/fontTable.xml");
}, true);
}
readonly IList<KeyValuePair<string, Relationship>> rels = new List<KeyValuePair<string, Relationship>>();
/// <summary>
/// One counter numbers both the file and its rId, so font1.odttf pairs with rId1.
/// </summary>
int fontIndex = 1;
FontTablePartWriter(WriteContext writeContext) {
this.writeContext = writeContext;
}
void WriteFonts(XWriter writer) {
writer.WriteStartElement("w:fonts");
OpenXmlWriterHelper.WriteXmlDeclaration(writer,
"xmlns:mc=\"http://schemas.openxmlformats.org/markup-compatibility/2006\"\r\n" +
"xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"\r\n" +
"xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"\r\n" +
"xmlns:w14=\"http://schemas.microsoft.com/office/word/2010/wordml\"\r\n" +
"mc:Ignorable=\"w14\"");
// These three entries are written on every save, whether or not the document uses them.
writer.WriteRaw("<w:font w:name=\"Calibri\"><w:panose1 w:val=\"020F0502020204030204\"/><w:charset w:val=\"EE\"/><w:family w:val=\"swiss\"/><w:pitch w:val=\"variable\"/><w:sig w:usb0=\"E10002FF\" w:usb1=\"4000ACFF\" w:usb2=\"00000009\" w:usb3=\"00000000\" w:csb0=\"0000019F\" w:csb1=\"00000000\"/></w:font>");
writer.WriteRaw("<w:font w:name=\"Times New Roman\"><w:panose1 w:val=\"02020603050405020304\"/><w:charset w:val=\"EE\"/><w:family w:val=\"roman\"/><w:pitch w:val=\"variable\"/><w:sig w:usb0=\"E0002AFF\" w:usb1=\"C0007841\" w:usb2=\"00000009\" w:usb3=\"00000000\" w:csb0=\"000001FF\" w:csb1=\"00000000\"/></w:font>");
writer.WriteRaw("<w:font w:name=\"Cambria\"><w:panose1 w:val=\"02040503050406030204\"/><w:charset w:val=\"EE\"/><w:family w:val=\"roman\"/><w:pitch w:val=\"variable\"/><w:sig w:usb0=\"E00002FF\" w:usb1=\"400004FF\" w:usb2=\"00000000\" w:usb3=\"00000000\" w:csb0=\"0000019F\" w:csb1=\"00000000\"/></w:font>");
foreach(FontInfo font in writeContext.Document.EmbeddedFonts)
WriteFont(writer, font);
writer.WriteEndElement();//fonts
}
void WriteFont(XWriter writer, FontInfo fontInfo) {
writer.WriteStartElement("w:font");
writer.WriteAttribute("w:name", fontInfo.Name);
if(fontInfo.AltName != null)
writer.WriteElement("w:altName", "w:val", fontInfo.AltName);
if(fontInfo.Panose1 != null)
writer.WriteElement("w:panose1", "w:val", fontInfo.Panose1);
if(fontInfo.Charset != null)
writer.WriteElement("w:charset", "w:val", fontInfo.Charset);
if(fontInfo.Family != null)
writer.WriteElement("w:family", "w:val", fontInfo.Family);
if(fontInfo.NotTrueType)
writer.WriteElement("w:notTrueType", "w:val", "1");
if(fontInfo.Pitch != null)
writer.WriteElement("w:pitch", "w:val", fontInfo.Pitch);
// Each of the four styles is optional, and each non-null one uses up one fontIndex.
WriteEmbedFont(writer, "w:embedRegular", fontInfo.Regular);
WriteEmbedFont(writer, "w:embedBold", fontInfo.Bold);
WriteEmbedFont(writer, "w:embedItalic", fontInfo.Italic);
WriteEmbedFont(writer, "w:embedBoldItalic", fontInfo.BoldItalic);
writer.WriteEndElement();//font
}
void WriteEmbedFont(XWriter writer, string elementName, byte[]/*?*/ fontBytes) {
if(fontBytes == null)
return;
string guid;
// The XOR changes the fontInfo's own byte array before it is written out.
ObfuscateFont(fontBytes, out guid);
string relativePart = string.Format("/word/fonts/font{0}.odttf", fontIndex);
writeContext.PackageWriter.CreatePart(relativePart, "application/vnd.openxmlformats-officedocument.obfuscatedFont", stream => {
stream.Write(fontBytes, 0, fontBytes.Length);
}, true);
// The target is relative to /word/, for example "fonts/font1.odttf".
rels.Add(new KeyValuePair<string, Relationship>("rId" + fontIndex, new Relationship(relativePart.Substring("/word/".Length), "http://schemas.openxmlformats.org/officeDocument/2006/relationships/font", false)));
writer.WriteStartElement(elementName);
writer.WriteAttribute("r:id", "rId" + fontIndex);
writer.WriteAttribute("w:subsetted", true);
// The key GUID goes in braces so a reader can rebuild the XOR key.
writer.WriteAttribute("w:fontKey", "{" + guid + "}");
writer.WriteEndElement();
fontIndex++;
}
static void ObfuscateFont(byte[] font, out string guid) {
guid = Guid.NewGuid().ToString();
string guidString = guid.Replace("-", "");
byte[] guidBytes = new byte[16];
// The hex pairs are stored in reverse: characters 0–1 of the dashless GUID go to guidBytes[15],
// and characters 30–31 go to guidBytes[0].
for(int i = 0; i < guidBytes.Length; i++)
guidBytes[guidBytes.Length - i - 1] = Convert.ToByte(guidString.Substring(i * 2, 2), 16);
// The 16-byte key is applied twice, so font[0] and font[16] are both XORed with guidBytes[0].
// Arrays shorter than 32 bytes throw IndexOutOfRangeException.
for(int i = 0; i < 32; i++) {
font[i] = (byte)(font[i] ^ guidBytes[i % guidBytes.Length]);
}
}
}
}
