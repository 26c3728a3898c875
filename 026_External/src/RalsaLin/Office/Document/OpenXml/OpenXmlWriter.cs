/*
 * Serializes a DocumentModel into an Open XML word-processing package. Save creates a writer, and
 * Write stores the document, stream and options in a WriteContext that every later step reads
 * through the PackageWriter, Document and DocumentPreservationData properties. Write then emits
 * the core, extended and custom property parts and the settings part, and hands the main document
 * to a strategy. After that it adds styles, font table and web settings, taken either from
 * preserved bytes or from the model, and finally writes parts kept from a loaded file. Each part
 * goes through PackageWriter.CreatePart with a callback that fills the part's stream.
 */
using External;
using External.Collections;
using External.Core;
using External.Diagnostics.CodeContracts;
using External.Xml;
using RalsaLin.Office.Document.OpenXml.Packaging;
using RalsaLin.Office.Document.OpenXml.Preservation;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.OpenXml
{
    internal sealed class OpenXmlWriter
    {
        /// <summary>
        /// Set at the start of Write. Every property below reads through it, so no helper method
        /// can run before Write has created it.
        /// </summary>
        WriteContext writeContext;

        /// <summary>
        /// Shortcuts into the current write context; each returns whatever Write last stored there.
        /// </summary>
        private PackageWriter PackageWriter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.writeContext.PackageWriter;
            }
        }

        private DocumentModel Document
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.writeContext.Document;
            }
        }

        private DocumentPreservationData DocumentPreservationData
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return this.writeContext.DocumentPreservationData;
            }
        }

        /// <summary>
        /// The constructor is private, so instances come only from Save, which calls Write once on
        /// a fresh writer and so gives each save its own context.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private OpenXmlWriter()
        {
        }

        /// <summary>
        /// Part order matters: preserved parts come last so they never claim a path first. Settings
        /// is written by WriteSettingsXml alone, not among the constant parts.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Write(DocumentModel document, Stream stream, DocxSaveOptions options)
        {
            RequireArgument.NotNull(document, "document");
            RequireArgument.NotNull(stream, "stream");

            // Any earlier context is replaced, so all following steps work against this document,
            // stream and options.
            this.writeContext = new WriteContext(document, stream, options);

            WriteCoreXml();
            WriteAppXml();
            WriteCustomXml();
            WriteSettingsXml();
            // The strategy is held until the constant parts exist, and only then is it asked to
            // write the parts it kept.
            var strategy = WriteDocumentXml();
            WriteConstantParts();

            strategy.WriteUnsupportedParts();
            WriteUnsupportedParts();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteCoreXml()
        {
            // The core part and its relationship, with id core, are always created. When every
            // core property is empty or default, coreProperties is written with no children.
            this.PackageWriter.CreatePart("/docProps/core.xml", "application/vnd.openxmlformats-package.core-properties+xml",
                "http://schemas.openxmlformats.org/package/2006/relationships/metadata/core-properties", "core", stream =>
                {
                    var uris = new[]
                    {
                        "http://schemas.openxmlformats.org/officeDocument/2006/docProps/core", "http://schemas.openxmlformats.org/package/2006/metadata/core-properties",
                        "dc", "http://purl.org/dc/elements/1.1/", "dcterms", "http://purl.org/dc/terms/", "http://www.w3.org/2001/XMLSchema-instance"
                    };
                    var output = new XOutput(stream, uris, "http://schemas.openxmlformats.org/officeDocument/2006/docProps/core", "coreProperties");
                    XContainer writer = output.Output;
                    // Disposing the element scope closes coreProperties, so every child must be
                    // written inside this using.
                    using (writer.StartElement("coreProperties", "docProps"))
                        WriteCoreDocPropChildren(writer);
                });
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteCoreDocPropChildren(XWriter writer)
        {
            // String properties are written only when they are neither null nor empty. Creator,
            // Revision, Created and Modified are written only when IsDefaultValue is false.
            // Children appear in the order of these checks.
            if (!string.IsNullOrEmpty(this.Document.DocumentProperties.CoreProperties.Title))
                writer.WriteElementString("dc:title", this.Document.DocumentProperties.CoreProperties.Title);
            if (!string.IsNullOrEmpty(this.Document.DocumentProperties.CoreProperties.Subject))
                writer.WriteElementString("dc:subject", this.Document.DocumentProperties.CoreProperties.Subject);
            if (!string.IsNullOrEmpty(this.Document.DocumentProperties.CoreProperties.Keywords))
                writer.WriteElementString("cp:keywords", this.Document.DocumentProperties.CoreProperties.Keywords);
            if (!string.IsNullOrEmpty(this.Document.DocumentProperties.CoreProperties.Description))
                writer.WriteElementString("dc:description", this.Document.DocumentProperties.CoreProperties.Description);
            if (!string.IsNullOrEmpty(this.Document.DocumentProperties.CoreProperties.Category))
                writer.WriteElementString("cp:category", this.Document.DocumentProperties.CoreProperties.Category);
            if (!string.IsNullOrEmpty(this.Document.DocumentProperties.CoreProperties.LastModifiedBy))
                writer.WriteElementString("cp:lastModifiedBy", this.Document.DocumentProperties.CoreProperties.LastModifiedBy);
            if (!this.Document.DocumentProperties.CoreProperties.Creator.IsDefaultValue)
                writer.WriteElementString("dc:creator", this.Document.DocumentProperties.CoreProperties.Creator.Value);
            // The invariant culture keeps the number free of culture-specific formatting, so a
            // revision of 3 is written as 3.
            if (!this.Document.DocumentProperties.CoreProperties.Revision.IsDefaultValue)
                writer.WriteElementString("cp:revision", this.Document.DocumentProperties.CoreProperties.Revision.Value.ToString(CultureInfo.InvariantCulture));
            // The W3CDTF format is marked "Z", so the value is converted to UTC before it is
            // formatted.
            if (!this.Document.DocumentProperties.CoreProperties.Created.IsDefaultValue)
            {
                // A one-entry attribute list tags the value with the W3CDTF xsi:type; the same
                // list is built again for modified.
                var attributesBuilder = ImmutableArray.CreateBuilder<KeyValuePair<string, string>>(1);
                attributesBuilder.Add(new KeyValuePair<string, string>("xsi:type", "dcterms:W3CDTF"));
                var attributes = attributesBuilder.ToImmutable();
                using (writer.StartElement("dcterms:created", attributes))
                    writer.WriteString(this.Document.DocumentProperties.CoreProperties.Created.Value.ToUniversalTime().ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", CultureInfo.InvariantCulture));
            }
            if (!this.Document.DocumentProperties.CoreProperties.Modified.IsDefaultValue)
            {
                var attributesBuilder = ImmutableArray.CreateBuilder<KeyValuePair<string, string>>(1);
                attributesBuilder.Add(new KeyValuePair<string, string>("xsi:type", "dcterms:W3CDTF"));
                var attributes = attributesBuilder.ToImmutable();
                using (writer.StartElement("dcterms:modified", attributes))
                    writer.WriteString(this.Document.DocumentProperties.CoreProperties.Modified.Value.ToUniversalTime().ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", CultureInfo.InvariantCulture));
            }
            if (!string.IsNullOrEmpty(this.Document.DocumentProperties.CoreProperties.ContentStatus))
                writer.WriteElementString("cp:contentStatus", this.Document.DocumentProperties.CoreProperties.ContentStatus);
        }

        /// <summary>
        /// Writes elementName with the W3CDTF xsi:type attribute around a value the caller has
        /// already formatted.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void AddDateTimeCoreDocProp(XWriter writer, string elementName, string value)
        {
            var attributesBuilder = ImmutableArray.CreateBuilder<KeyValuePair<string, string>>(1);
            attributesBuilder.Add(new KeyValuePair<string, string>("xsi:type", "dcterms:W3CDTF"));
            var attributes = attributesBuilder.ToImmutable();

            writer.WriteElementString(elementName, attributes, value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteAppXml()
        {
            // The extended-properties part is always created with relationship id app, even when
            // it ends up with no children.
            this.PackageWriter.CreatePart("/docProps/app.xml", "application/vnd.openxmlformats-officedocument.extended-properties+xml",
                "http://schemas.openxmlformats.org/officeDocument/2006/relationships/extended-properties", "app", stream =>
                {
                    var uris = new[]
                    {
                        "http://schemas.openxmlformats.org/officeDocument/2006/docProps/app",
                        null, "http://schemas.openxmlformats.org/officeDocument/2006/extended-properties"
                    };
                    var output = new XOutput(stream, uris, "http://schemas.openxmlformats.org/officeDocument/2006/docProps/app", "Properties");
                    XContainer writer = output.Output;
                    using (writer.StartElement("Properties", "docProps"))
                        this.WriteAppDocPropChildren(writer);
                });
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteAppDocPropChildren(XWriter writer)
        {
            // Template passes through RemoveNamespacesIfNeeded, so a value like
            // templates/report.dotx is written as report. Manager, Company and the other EmitTo
            // properties write their value unchanged.
            this.Document.DocumentProperties.AppProperties.Template.EmitTo(value => writer.WriteElementString("Template", RemoveNamespacesIfNeeded(value)));
            this.Document.DocumentProperties.AppProperties.Manager.EmitTo(value => writer.WriteElementString("Manager", value));
            this.Document.DocumentProperties.AppProperties.Company.EmitTo(value => writer.WriteElementString("Company", value));
            // Pages, Words, Characters, LineCharacters and DocumentSecurity are compared with the
            // value DefaultValue(null) returns. Each is written only when it differs from that
            // value.
            if (this.Document.DocumentProperties.AppProperties.Pages != this.Document.DocumentProperties.AppProperties.Pages.DefaultValue(null))
                writer.WriteElementString("Pages", this.Document.DocumentProperties.AppProperties.Pages.ToString(CultureInfo.InvariantCulture));
            if (this.Document.DocumentProperties.AppProperties.Words != this.Document.DocumentProperties.AppProperties.Words.DefaultValue(null))
                writer.WriteElementString("Words", this.Document.DocumentProperties.AppProperties.Words.ToString(CultureInfo.InvariantCulture));
            if (this.Document.DocumentProperties.AppProperties.Characters != this.Document.DocumentProperties.AppProperties.Characters.DefaultValue(null))
                writer.WriteElementString("Characters", this.Document.DocumentProperties.AppProperties.Characters.ToString(CultureInfo.InvariantCulture));
            this.Document.DocumentProperties.AppProperties.Lines.EmitTo(value => writer.WriteElementString("Lines", value.ToString(CultureInfo.InvariantCulture)));
            // LineCharacters is written under the element name CharactersWithSpaces.
            if (this.Document.DocumentProperties.AppProperties.LineCharacters != this.Document.DocumentProperties.AppProperties.LineCharacters.DefaultValue(null))
                writer.WriteElementString("CharactersWithSpaces", this.Document.DocumentProperties.AppProperties.LineCharacters.ToString(CultureInfo.InvariantCulture));
            this.Document.DocumentProperties.AppProperties.Paragraphs.EmitTo(value => writer.WriteElementString("Paragraphs", value.ToString(CultureInfo.InvariantCulture)));
            this.Document.DocumentProperties.AppProperties.AppVersion.EmitTo(value => writer.WriteElementString("AppVersion", value));
            this.Document.DocumentProperties.AppProperties.Application.EmitTo(value => writer.WriteElementString("Application", value));
            // DocumentSecurity is cast to int, so the element holds its numeric value rather than
            // a member name.
            if (this.Document.DocumentProperties.AppProperties.DocumentSecurity != this.Document.DocumentProperties.AppProperties.DocumentSecurity.DefaultValue(null))
                writer.WriteElementString("DocSecurity", ((int)this.Document.DocumentProperties.AppProperties.DocumentSecurity).ToString(CultureInfo.InvariantCulture));
            this.Document.DocumentProperties.AppProperties.ValdavexOpenXmlSchemaVersion.EmitTo(value => writer.WriteElementString("ValdavexOpenXmlSchemaVersion", value));
            this.Document.DocumentProperties.AppProperties.HyperLinkBase.EmitTo(value => writer.WriteElementString("HyperlinkBase", value));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string RemoveNamespacesIfNeeded(string item)
        {
            // Null and empty values come back unchanged. Any other value loses its directory and
            // its last extension, so a/b.dotx becomes b and x.y.dotx becomes x.y.
            if (string.IsNullOrEmpty(item))
                return item;

            return Path.GetFileNameWithoutExtension(item);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteCustomXml()
        {
            // With no custom properties, neither custom.xml nor its relationship is created.
            if (!this.Document.DocumentProperties.CustomProperties.Any())
                return;

            this.PackageWriter.CreatePart("/docProps/custom.xml", "application/vnd.openxmlformats-officedocument.custom-properties+xml",
                "http://schemas.openxmlformats.org/officeDocument/2006/relationships/custom-properties", "custom", stream =>
                {
                    var uris = new[] { "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties" };
                    var output = new XOutput(stream, uris, "http://schemas.openxmlformats.org/officeDocument/2006/custom-properties", "property");
                    XContainer writer = output.Output;
                    using (writer.StartElement("Properties", "docProps"))
                        this.WriteCustomDocPropChildren(writer);
                });
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteCustomDocPropChildren(XWriter writer)
        {
            // Each property name is used as an element name, encoded so that a name that is not a
            // valid XML name still yields a valid element.
            foreach (var customProp in this.Document.DocumentProperties.CustomProperties)
                writer.WriteElementString(System.Xml.XmlConvert.EncodeLocalName(customProp.Name), customProp.Value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteSettingsXml()
        {
            var rels = new Dictionary<string, Relationship>();
            // The settings part is always created, with relationship id settings, whether or not
            // any setting is present.
            this.PackageWriter.CreatePart("/word/settings.xml", "application/vnd.openxmlformats-officedocument.wordprocessingml.settings+xml",
                "http://schemas.openxmlformats.org/officeDocument/2006/relationships/settings", "settings", stream =>
                {
                    var uris = new[] { "http://schemas.openxmlformats.org/officeDocument/2006/settings",
                        null, "http://schemas.openxmlformats.org/officeDocument/2006/relationships",
                        "w", "http://schemas.openxmlformats.org/wordprocessingml/2006/main" };
                    var output = new XOutput(stream, uris, "http://schemas.openxmlformats.org/officeDocument/2006/settings", "settings");
                    XContainer writer = output.Output;
                    using (writer.StartElement("settings", "w"))
                        this.WriteSettingsXmlChildren(writer, rels);
                });
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteSettingsXmlChildren(XWriter writer, IDictionary<string, Relationship> rels)
        {
            // Children are written in a fixed order: writeProtection, documentProtection, then the
            // two flag elements.
            this.Document.BodySettings.WriteProtection.EmitTo(value => WriteWriteProtection(writer, value));
            this.Document.BodySettings.DocumentProtection.EmitTo(value => WriteDocumentProtection(writer, value));
            if (this.Document.BodySettings.MirrorMargins)
                using (writer.StartElement("mirrorMargins", "w")) { }
            if (this.Document.BodySettings.PreserveBackup)
                using (writer.StartElement("savePreviewPicture", "w")) { }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void WriteWriteProtection(XWriter writer, WriteProtection writeProtection)
        {
            using (writer.StartElement("writeProtection", "w"))
            {
                // Both attributes go in the w namespace and are written only through EmitTo, so
                // the element may end up with no attributes.
                writeProtection.UserName.EmitTo(value => writer.WriteAttributeString("w", "user", null, value));
                writeProtection.Recommended.EmitTo(value => writer.WriteAttributeString("w", "recommended", null, StringHelper.FromBool(value)));
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void WriteDocumentProtection(XWriter writer, DocumentProtection documentProtection)
        {
            using (writer.StartElement("documentProtection", "w"))
            {
                documentProtection.Edit.EmitTo(value => writer.WriteAttributeString("w", "edit", null, value.ToString()));
                documentProtection.Formatting.EmitTo(value => writer.WriteAttributeString("w", "formatting", null, StringHelper.FromBool(value)));
                // Only whether a start date exists is kept. DateTimeOffset.MinValue gives a false
                // enforcement flag, and any other date gives true.
                documentProtection.EnforcementStartDate.EmitTo(value => writer.WriteAttributeString("w", "enforcement", null, StringHelper.FromBool(value != DateTimeOffset.MinValue)));
                documentProtection.SpellingAndGrammarErrors.EmitTo(value => writer.WriteAttributeString("w", "spellingState", null, StringHelper.FromBool(value)));
                documentProtection.ExceptionsInSelectedRanges.EmitTo(value => writer.WriteAttributeString("w", "selection", null, value.ToString()));
                // The password attributes land on documentProtection itself because they are
                // written inside its element scope.
                documentProtection.Password.EmitTo(value => WriteDocumentProtectionPassword(writer, value));
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void WriteDocumentProtectionPassword(XWriter writer, DocumentProtection.Password password)
        {
            password.HashAlgorithmName.EmitTo(value => writer.WriteAttributeString("w", "cryptAlgorithmClass", null, StringHelper.FromHashAlgorithm(value)));
            // Salt and hash bytes are written as base64. The spin count uses ToString without a
            // culture argument.
            password.Salt.EmitTo(value => writer.WriteAttributeString("w", "salt", null, Convert.ToBase64String(value)));
            password.SpinCount.EmitTo(value => writer.WriteAttributeString("w", "cryptSpinCount", null, value.ToString()));
            password.Value.EmitTo(value => writer.WriteAttributeString("w", "hash", null, Convert.ToBase64String(value)));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private DocumentWriterStrategy WriteDocumentXml()
        {
            // The strategy writes the main document part at once and is returned so its deferred
            // parts can be written later.
            var strategy = this.CreateDocumentWriter();
            strategy.WriteDocument();

            return strategy;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private DocumentWriterStrategy CreateDocumentWriter()
        {
            // An unknown format throws ArgumentOutOfRangeException here, after the property and
            // settings parts have already gone into the package.
            var documentContentType = GetDocumentContentType(this.writeContext.DocxSaveOptions.DocxFormat);
            return new MainDocumentWriterStrategy(this.PackageWriter, documentContentType, this.writeContext);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string GetDocumentContentType(DocxFormat format)
        {
            // Word maps to the plain main-document content type and WordMacroEnabled to the
            // macro-enabled one. Every other value throws.
            switch (format)
            {
                case DocxFormat.Word:
                    return "application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml";
                case DocxFormat.WordMacroEnabled:
                    return "application/vnd.ms-word.document.macroEnabled.main+xml";
                default:
                    throw new ArgumentOutOfRangeException("format");
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteConstantParts()
        {
            // Each constant part uses its file name as relationship id and as the last segment of
            // its relationship type, so /word/styles.xml gets id styles.
            this.AddConstantPart("/word/styles.xml", "openword", "application/vnd.openxmlformats-officedocument.wordprocessingml.styles+xml", this.Document.ConstantParts.Styles);
            this.AddConstantPart("/word/fontTable.xml", "openword", "application/vnd.openxmlformats-officedocument.wordprocessingml.fontTable+xml", this.Document.ConstantParts.FontTable);
            this.AddConstantPart("/word/webSettings.xml", "openword", "application/vnd.openxmlformats-officedocument.wordprocessingml.webSettings+xml", this.Document.ConstantParts.WebSettings);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddConstantPart(string path, string typeSufix, string contentType, byte[] content)
        {
            // The preserved-part key is the relationship type, a slash, then whatever
            // GetFileExtension returns for the path.
            var pathSufix = StringHelper.GetFileExtension(path);
            var relationshipId = Path.GetFileNameWithoutExtension(path);
            var relationshipType = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/" + relationshipId;
            PreservedPart preservedPart;
            // A preserved copy wins over the model bytes and keeps its own content type.
            if (this.DocumentPreservationData.PreservedParts.TryGetValue(relationshipType + "/" + pathSufix, out preservedPart))
            {
                // The preserved MemoryStream is copied from its current position onward.
                this.PackageWriter.CreatePart(path, preservedPart.ContentType, relationshipType, relationshipId, stream => preservedPart.Stream.CopyTo(stream));
            }
            else
            {
                // With neither a preserved copy nor model content, the part and its relationship
                // are both left out.
                if (content != null)
                {
                    this.PackageWriter.CreatePart(path, contentType, relationshipType, relationshipId, stream => stream.Write(content, 0, content.Length));
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteUnsupportedParts()
        {
            // Nothing is written unless PreserveCustomParts is set in the save options.
            if (this.writeContext.DocxSaveOptions.Options.HasFlag(DocxSaveOptions.SaveOptions.PreserveCustomParts))
            {
                HashSet<string> processedPartTypes = new HashSet<string>();

                // Root part types come first, then every key of UnsupportedPartTypes. The set
                // skips a type already seen, and a root type with no dictionary entry is skipped.
                // Roots A, B with keys B, C process A only if keyed, then B and C once each.
                foreach (var unsupportedPartType in this.DocumentPreservationData.RootUnsupportedPartTypes.Concat(this.DocumentPreservationData.UnsupportedPartTypes.Keys))
                {
                    if (!processedPartTypes.Add(unsupportedPartType) || !this.DocumentPreservationData.UnsupportedPartTypes.ContainsKey(unsupportedPartType))
                        continue;

                    foreach (var item in this.DocumentPreservationData.UnsupportedPartTypes[unsupportedPartType])
                    {
                        // Only the first relationship of each entry is used, so every entry needs
                        // at least one.
                        var relationship = item.Value.Relationships[0];

                        foreach (var part in item.Value.Parts)
                        {
                            // A part whose path equals that relationship's target, ignoring
                            // leading slashes and case, is created with the relationship. The
                            // entry's other parts get no relationship. Target word/x.xml matches
                            // path /word/x.xml.
                            if (string.Equals(part.Path.TrimStart('/'), relationship.Target.TrimStart('/'), StringComparison.OrdinalIgnoreCase))
                                this.PackageWriter.CreatePart(part.Path, part.ContentType, relationship.Type, relationship.Id, part.Stream.CopyTo);
                            else
                                this.PackageWriter.CreatePart(part.Path, part.ContentType, part.Stream.CopyTo);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The entry point checks the document and stream, then writes through a new instance.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Save(DocumentModel document, Stream stream, DocxSaveOptions options)
        {
            RequireArgument.NotNull(document, "document");
            RequireArgument.NotNull(stream, "stream");

            var writer = new OpenXmlWriter();
            writer.Write(document, stream, options);
        }
    }
}
