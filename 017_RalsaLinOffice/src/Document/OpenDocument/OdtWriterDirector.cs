/*
 * Writes a document model out as an ODF text package, asking the package builder for one stream
 * per part and filling each in turn. One OdtWriterContext wraps the document and is passed to
 * every XML part writer, and WriteMediaParts reads its picture paths after those writers have run.
 * Construct is the entry point. It writes the mimetype first, as ODF packaging expects, then the
 * manifest, settings, meta, styles and content XML, and the pictures last.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;

using RalsaLin.Office.Document.Models;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.OpenDocument.Processing;
using RalsaLin.Office.Document.OpenDocument.Packaging;
using RalsaLin.Office.IO;


namespace RalsaLin.Office.Document.OpenDocument
{
    internal sealed class OdtWriterDirector : OdtPackageDirector
    {
        /// <summary>
        /// Shared by every part written through WriteXmlPart and by WriteMediaParts, so anything
        /// one step stores in it is visible to the steps after it.
        /// </summary>
        private readonly OdtWriterContext context;

        public OdtWriterDirector(OdtPackageBuilderBase builder, DocumentModel document)
            : base(builder)
        {
            context = new OdtWriterContext(document);
        }

        private void WritePlainPart(string part, Action<Stream> action, string contentType = "text/plain")
        {
            var stream = Builder.CreatePart(part, contentType);
            action(stream);
            stream.Flush();
        }

        private void WriteXmlPart(string part, Action<OdtXmlTextWriter, OdtWriterContext> action)
        {
            var stream = Builder.CreatePart(part, "text/xml");
            // UTF8Encoding(false) leaves out the byte-order mark, and the XmlTextWriter buffers
            // its output, so it is flushed before the underlying stream.
            var write = new System.Xml.XmlTextWriter(stream, new UTF8Encoding(false));
            var writer = new OdtXmlTextWriter(write);
            write.WriteStartDocument();
            action(writer, context);
            write.Flush();
            stream.Flush();
        }

        private void WriteMimeType(Stream stream)
        {
            var writer = new StreamWriter(stream, new UTF8Encoding(false));
            writer.Write("application/vnd.oasis.opendocument.text");
            writer.Flush();
        }

        private void WriteMediaParts()
        {
            // PicturePaths maps pictures to package paths. Grouping by path writes each path once,
            // from the first picture found for it, so pictures that share a path do not produce
            // duplicate parts.
            foreach (var pic in context
                .PicturePaths
                .GroupBy(x => x.Value)
                .Select(x => new { Path = x.Key, Picture = x.First().Key }))
            {
                WritePlainPart(pic.Path, x =>
                {
                    // The stream is rewound so the whole picture is copied, then put back where it
                    // was, so later readers of the same stream see no change.
                    var oldPosition = pic.Picture.PictureStream.Position;
                    pic.Picture.PictureStream.Position = 0;
                    StreamExtensions.CopyTo(pic.Picture.PictureStream, x);
                    pic.Picture.PictureStream.Position = oldPosition;
                }, pic.Picture.Format.FromPictureFormatToMediaType());
            }
        }

        public override void Construct()
        {
            //Fix broken documents
            if (context.Document.Sections.Count == 1
                && context.Document.Sections[0].Blocks.Count == 0)
            {
                // A document with exactly one section and no blocks gets a paragraph whose
                // ParentCollection is that section's blocks; it is stored on the context as
                // DefaultParagraph, where the part writers can reach it.
                var paragraph = new Paragraph(context.Document);
                paragraph.ParentCollection = context.Document.Sections[0].Blocks;

                context.DefaultParagraph = paragraph;
            }

            WritePlainPart(MimeType, WriteMimeType);
            WriteXmlPart(Manifest, ManifestContentWriter.WriteManifest);
            WriteXmlPart(SettingsXml, SettingContentWriter.WriteDocumentSettings);
            WriteXmlPart(MetaXml, MetaContentWriter.WriteDocumentMeta);
            WriteXmlPart(StylesXml, DocumentStyleWriter.WriteDocumentStyles);
            WriteXmlPart(ContentXml, DocumentContentWriter.WriteDocumentContent);
            WriteMediaParts();
        }
    }
}
