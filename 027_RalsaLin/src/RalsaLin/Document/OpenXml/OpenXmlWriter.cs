// Used by DocxSaveOptions.Save and DocumentWriterStrategy: saves a document as a DOCX package with
// the part writers of this folder, the counterpart of OpenXmlReader.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using RalsaLin.Collections;
using RalsaLin.Document.OpenXml.Packaging;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    /// <summary>
    /// Writes one document into one package: the main document part first (its headers, footers
    /// and pictures follow as postponed parts), then the notes, comments, styles, numbering,
    /// settings and font table the body refers to, and last the relationships of the main part and
    /// the document properties.
    /// </summary>
    internal sealed class OpenXmlWriter
    {
        /// <summary>The namespaces the body writers use, declared on the root of each content part.</summary>
        internal const string ContentNamespaces =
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
            "xmlns:pic=\"http://schemas.openxmlformats.org/drawingml/2006/picture\"";

        private readonly WriteContext context;

        private OpenXmlWriter(WriteContext context)
        {
            this.context = context;
        }

        private DocumentModel Document => context.Document;

        /// <summary>Saves the document into the stream, which is left open.</summary>
        public static void Save(DocumentModel document, Stream stream, DocxSaveOptions options, IProgressTracker progressTracker)
        {
            if (document == null)
                throw new ArgumentNullException("document");
            if (stream == null)
                throw new ArgumentNullException("stream");

            using (var packageWriter = new PackageWriter(stream, null))
                new OpenXmlWriter(new WriteContext(packageWriter, options, document, progressTracker)).Write();
        }

        /// <summary>
        /// Writes a w:footnotePr or w:endnotePr with the values that differ from the defaults; the
        /// notes of the document settings also name their separator notes (ids -1 and 0).
        /// </summary>
        public static void WriteNoteSettings(XWriter writer, NoteSettings settings)
        {
            bool isFootnote = settings.NoteType == NoteType.Footnote;
            writer.WriteStartElement(isFootnote ? "w:footnotePr" : "w:endnotePr");
            if (settings.Location != default(NoteLocation))
                writer.WriteElement("w:pos", "w:val", OpenXmlConvert.FromNoteLocation(settings.Location));
            if (settings.NumberStyle != new NoteSettings(null, settings.NoteType).NumberStyle)
                writer.WriteElement("w:numFmt", "w:val", NumberingPartWriter.ConvertFromNumberStyle(settings.NumberStyle));
            if (settings.StartAt != 1)
                writer.WriteElement("w:numStart", "w:val", settings.StartAt);
            if (settings.Numbering != NoteNumbering.Default)
                writer.WriteElement("w:numRestart", "w:val", OpenXmlConvert.FromNoteNumbering(settings.Numbering));
            if (settings.Owner is DocumentSettings && settings.HiddenNotes != null)
            {
                foreach (int id in settings.HiddenNotes.Keys)
                    writer.WriteElement(isFootnote ? "w:footnote" : "w:endnote", "w:id", id);
            }
            writer.WriteEndElement();
        }

        private void Write()
        {
            DocumentWriterStrategy strategy = WriteDocumentXml();
            context.WriteReferencedParts();

            WriteNotes(NoteType.Footnote);
            WriteNotes(NoteType.Endnote);
            WriteComments();
            context.WriteReferencedParts();

            StylesPartWriter.Write(context);
            NumberingPartWriter.Write(context);
            WriteSettingsXml();
            FontTablePartWriter.Write(context);
            if (Document.vbaProject != null && (context.SaveOptions.Format == DocxFormat.Docm || context.SaveOptions.Format == DocxFormat.Dotm))
                VbaPartWriter.Write(context, Document.vbaProject);
            context.WriteReferencedParts();

            strategy.WriteRelationships();
            context.WriteReferencedParts();

            WriteCoreXml();
            WriteAppXml();
            WriteCustomXml();
        }

        private DocumentWriterStrategy WriteDocumentXml()
        {
            int paragraphCounter;
            if ((paragraphCounter = Document.HashFactorA - Document.HashFactorB - 130) < 0)
                paragraphCounter = int.MaxValue;
            if (Document.HashFactorC != Document.HashFactorA * 47 + Document.HashFactorB * 59)
                paragraphCounter = 20;
            var strategy = new DocumentWriterStrategy(context, paragraphCounter);
            context.PackageWriter.CreatePart("/word/document.xml", GetDocumentContentType(context.SaveOptions.Format),
                "http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument", "rId1", stream =>
                {
                    using (XWriter writer = WriteContext.CreateWriter(stream))
                    {
                        writer.WriteStartElement("w:document");
                        OpenXmlWriterHelper.WriteXmlDeclaration(writer, ContentNamespaces);
                        if (context.DocumentHasBackground)
                            WriteBackground(writer);
                        writer.WriteStartElement("w:body");
                        strategy.Write(writer);
                        writer.WriteEndElement();
                        writer.WriteEndElement();
                    }
                });
            return strategy;
        }

        private void WriteBackground(XWriter writer)
        {
            writer.WriteStartElement("w:background");
            Color color = Document.Sections.Count > 0 ? Document.Sections[0].PageSetup.PageColor : Color.Empty;
            if (!color.IsEmpty)
                writer.WriteAttribute("w:color", color.R.ToString("X2") + color.G.ToString("X2") + color.B.ToString("X2"));
            if (context.Preservation != null && !string.IsNullOrEmpty(context.Preservation.PreservedBackground))
                writer.WriteRaw(context.Preservation.PreservedBackground);
            writer.WriteEndElement();
        }

        private static string GetDocumentContentType(DocxFormat format)
        {
            switch (format)
            {
                case DocxFormat.Docm:
                    return "application/vnd.ms-word.document.macroEnabled.main+xml";
                case DocxFormat.Dotx:
                    return "application/vnd.openxmlformats-officedocument.wordprocessingml.template.main+xml";
                case DocxFormat.Dotm:
                    return "application/vnd.ms-word.template.macroEnabledTemplate.main+xml";
                default:
                    return "application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml";
            }
        }

        /// <summary>Writes the footnotes or endnotes the body referred to, with their separators.</summary>
        private void WriteNotes(NoteType noteType)
        {
            Dictionary<int, Note> notes = noteType == NoteType.Footnote ? context.Footnotes : context.Endnotes;
            if (notes == null)
                return;

            string elementName = noteType == NoteType.Footnote ? "footnote" : "endnote";
            string fileName = elementName + "s.xml";
            var strategy = new NoteWriterStrategy(context, noteType, fileName, elementName);
            context.WriteOpenXmlPart(elementName + "s", "/word/" + fileName,
                "application/vnd.openxmlformats-officedocument.wordprocessingml." + elementName + "s+xml", writer =>
                {
                    writer.WriteStartElement("w:" + elementName + "s");
                    OpenXmlWriterHelper.WriteXmlDeclaration(writer, ContentNamespaces);
                    foreach (KeyValuePair<int, Note> pair in notes)
                        strategy.WriteNote(writer, pair.Value, pair.Key);
                    writer.WriteEndElement();
                });
            strategy.WriteEnd();
        }

        private void WriteComments()
        {
            if (Document.Comments.Count == 0)
                return;

            var strategy = new CommentWriterStrategy(context);
            context.WriteOpenXmlPart("comments", "/word/comments.xml",
                "application/vnd.openxmlformats-officedocument.wordprocessingml.comments+xml", strategy.Write);
        }

        /// <summary>Writes settings.xml: the document settings that OpenXmlReader reads, then the preserved ones.</summary>
        private void WriteSettingsXml()
        {
            DocumentSettings settings = Document.Settings;
            context.WriteOpenXmlPart("settings", "/word/settings.xml",
                "application/vnd.openxmlformats-officedocument.wordprocessingml.settings+xml", writer =>
                {
                    writer.WriteStartElement("w:settings");
                    OpenXmlWriterHelper.WriteXmlDeclaration(writer,
                        "xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"\r\n" +
                        "xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"");

                    WriteWriteProtection(writer, Document.WriteProtection);
                    if (Document.ViewOptions.ViewType != ViewType.None)
                        writer.WriteElement("w:view", "w:val", OpenXmlConvert.FromViewType(Document.ViewOptions.ViewType));
                    writer.WriteElement("w:zoom", "w:percent", Document.ViewOptions.Zoom);
                    OpenXmlWriterHelper.WriteValElement(writer, "w:mirrorMargins", settings.MirrorPageMargins ? true : (bool?)null);
                    OpenXmlWriterHelper.WriteValElement(writer, "w:linkStyles", settings.UpdateStylesOnOpen ? true : (bool?)null);
                    if (Document.Protection != null)
                        WriteDocumentProtection(writer, Document.Protection);
                    writer.WriteElement("w:defaultTabStop", "w:val", (int)Math.Round(settings.DefaultTabStop * 20));
                    if (Document.HyphenationOptions.AutoHyphenation)
                        writer.WriteElement("w:autoHyphenation");
                    if (!Document.HyphenationOptions.HyphenateCaps)
                        writer.WriteElement("w:doNotHyphenateCaps");
                    if (context.EvenAndOddHeaders)
                        writer.WriteElement("w:evenAndOddHeaders");
                    OpenXmlWriterHelper.WriteValElement(writer, "w:bookFoldRevPrinting", settings.BookFoldPrintingReverse ? true : (bool?)null);
                    OpenXmlWriterHelper.WriteValElement(writer, "w:bookFoldPrinting", settings.BookFoldPrinting ? true : (bool?)null);
                    OpenXmlWriterHelper.WriteValElement(writer, "w:printTwoOnOne", settings.TwoPagesOnOne ? true : (bool?)null);
                    if (context.Footnotes != null || !settings.Footnote.AreDefault())
                        WriteNoteSettings(writer, settings.Footnote);
                    if (context.Endnotes != null || !settings.Endnote.AreDefault())
                        WriteNoteSettings(writer, settings.Endnote);
                    if (context.Preservation != null)
                        foreach (string preserved in context.Preservation.SettingsParts)
                            writer.WriteRaw(preserved);
                    writer.WriteEndElement();
                });
        }

        private static void WriteWriteProtection(XWriter writer, WriteProtection writeProtection)
        {
            if (!writeProtection.ReadOnlyRecommended && string.IsNullOrEmpty(writeProtection.PasswordHash))
                return;

            writer.WriteStartElement("w:writeProtection");
            if (writeProtection.ReadOnlyRecommended)
                writer.WriteAttribute("w:recommended", 1);
            if (!string.IsNullOrEmpty(writeProtection.PasswordHash))
            {
                var verifier = writeProtection.Tag as IDictionary<string, string>;
                if (verifier != null)
                    foreach (KeyValuePair<string, string> pair in verifier)
                        writer.WriteAttribute("w:" + pair.Key, pair.Value);
                writer.WriteAttribute("w:hash", writeProtection.PasswordHash);
            }
            writer.WriteEndElement();
        }

        private static void WriteDocumentProtection(XWriter writer, DocumentProtection protection)
        {
            writer.WriteStartElement("w:documentProtection");
            writer.WriteAttribute("w:edit", OpenXmlConvert.FromEditingRestrictionType(protection.EditingRestriction));
            if (protection.LimitFormatting)
                writer.WriteAttribute("w:formatting", 1);
            writer.WriteAttribute("w:enforcement", protection.EnforceEditingRestriction ? 1 : 0);
            if (protection.PasswordData != null)
                foreach (KeyValuePair<string, string> attribute in protection.PasswordData)
                    writer.WriteAttribute("w:" + attribute.Key, attribute.Value);
            writer.WriteEndElement();
        }

        /// <summary>Writes core.xml: the built-in properties that live there, then the preserved ones.</summary>
        private void WriteCoreXml()
        {
            context.PackageWriter.CreatePart("/docProps/core.xml", "application/vnd.openxmlformats-package.core-properties+xml",
                "http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties", "rId2", stream =>
                {
                    using (var writer = new XWriter(stream))
                    {
                        writer.WriteStartElement("cp:coreProperties");
                        OpenXmlWriterHelper.WriteXmlDeclaration(writer,
                            "xmlns:cp=\"http://schemas.openxmlformats.org/package/2006/metadata/core-properties\"\r\n" +
                            "xmlns:dc=\"http://purl.org/dc/elements/1.1/\"\r\n" +
                            "xmlns:dcterms=\"http://purl.org/dc/terms/\"\r\n" +
                            "xmlns:dcmitype=\"http://purl.org/dc/dcmitype/\"\r\n" +
                            "xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\"");
                        foreach (KeyValuePair<BuiltInDocumentProperty, string> property in Document.DocumentProperties.BuiltIn)
                        {
                            string name = OpenXmlConvert.ToCoreBuiltInDocumentProperty(property.Key);
                            if (name == null || string.IsNullOrEmpty(property.Value))
                                continue;
                            writer.WriteStartElement(name);
                            if (name.StartsWith("dcterms:", StringComparison.Ordinal))
                                writer.WriteAttribute("xsi:type", "dcterms:W3CDTF");
                            writer.WriteContent(property.Value);
                            writer.WriteEndElement();
                        }
                        if (context.Preservation != null)
                            foreach (string preserved in context.Preservation.CoreBuiltInDocumentProperties)
                                writer.WriteRaw(preserved);
                        writer.WriteEndElement();
                    }
                });
        }

        /// <summary>Writes app.xml: the built-in properties that live there, then the preserved ones.</summary>
        private void WriteAppXml()
        {
            context.PackageWriter.CreatePart("/docProps/app.xml", "application/vnd.openxmlformats-officedocument.extended-properties+xml",
                "http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties", "rId3", stream =>
                {
                    using (var writer = new XWriter(stream))
                    {
                        writer.WriteStartElement("Properties");
                        OpenXmlWriterHelper.WriteXmlDeclaration(writer,
                            "xmlns=\"http://schemas.openxmlformats.org/officeDocument/2006/extended-properties\"\r\n" +
                            "xmlns:vt=\"http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes\"");
                        foreach (KeyValuePair<BuiltInDocumentProperty, string> property in Document.DocumentProperties.BuiltIn)
                        {
                            string name = OpenXmlConvert.ToAppBuiltInDocumentProperty(property.Key);
                            if (name == null || string.IsNullOrEmpty(property.Value))
                                continue;
                            writer.WriteStartElement(name);
                            writer.WriteContent(property.Value);
                            writer.WriteEndElement();
                        }
                        if (context.Preservation != null)
                            foreach (string preserved in context.Preservation.AppBuiltInDocumentProperties)
                                writer.WriteRaw(preserved);
                        writer.WriteEndElement();
                    }
                });
        }

        /// <summary>Writes custom.xml when the document has custom properties.</summary>
        private void WriteCustomXml()
        {
            CustomDocumentPropertiesDictionary custom = Document.DocumentProperties.Custom;
            if (custom.Count == 0)
                return;

            context.PackageWriter.CreatePart("/docProps/custom.xml", "application/vnd.openxmlformats-officedocument.custom-properties+xml",
                "http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties", "rId4", stream =>
                {
                    using (var writer = new XWriter(stream))
                    {
                        writer.WriteStartElement("Properties");
                        OpenXmlWriterHelper.WriteXmlDeclaration(writer,
                            "xmlns=\"http://schemas.openxmlformats.org/officeDocument/2006/custom-properties\"\r\n" +
                            "xmlns:vt=\"http://schemas.openxmlformats.org/officeDocument/2006/docPropsVTypes\"");
                        // Property ids start at 2, as the format asks.
                        int pid = 2;
                        foreach (KeyValuePair<string, object> property in custom)
                        {
                            writer.WriteStartElement("property");
                            writer.WriteAttribute("fmtid", "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}");
                            writer.WriteAttribute("pid", pid++);
                            writer.WriteAttribute("name", property.Key);
                            string linkTarget;
                            if (custom.LinkedSources.TryGetValue(property.Key, out linkTarget))
                                writer.WriteAttribute("linkTarget", linkTarget);
                            string typeName, content;
                            OpenXmlConvert.ToCustomProperty(property.Value, out typeName, out content);
                            writer.WriteStartElement("vt:" + typeName);
                            writer.WriteContent(content);
                            writer.WriteEndElement();
                            writer.WriteEndElement();
                        }
                        writer.WriteEndElement();
                    }
                });
        }

        /// <summary>Writes comments.xml: each comment with its blocks, then the part's relationships.</summary>
        private sealed class CommentWriterStrategy : BlockWriterStrategyBase
        {
            public CommentWriterStrategy(WriteContext writeContext)
                : base(writeContext, new List<KeyValuePair<string, Relationship>>(), int.MaxValue)
            {
            }

            public void Write(XWriter writer)
            {
                writer.WriteStartElement("w:comments");
                OpenXmlWriterHelper.WriteXmlDeclaration(writer, ContentNamespaces);
                foreach (Comment comment in Document.Comments)
                {
                    writer.WriteStartElement("w:comment");
                    writer.WriteAttribute("w:id", comment.Id);
                    if (!string.IsNullOrEmpty(comment.Author))
                        writer.WriteAttribute("w:author", comment.Author);
                    writer.WriteAttribute("w:date", comment.Date.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", CultureInfo.InvariantCulture));
                    if (!string.IsNullOrEmpty(comment.Initials))
                        writer.WriteAttribute("w:initials", comment.Initials);
                    WriteBlocks(writer, comment.Blocks, null);
                    writer.WriteEndElement();
                }
                writer.WriteEndElement();

                PostponedActions.Push(() => WriteRels("comments.xml", null));
            }

            protected override ReadOnlyDictionary<string, Relationship> GetPreservedRels(BlockCollection blocks)
            {
                return (Document.Tag as DocumentPreservationData)?.CommentsRels;
            }
        }
    }
}
