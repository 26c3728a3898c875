/*
 * Writes a document model as an OpenDocument text package through the builder it is given.
 * Construct first gives a document with no blocks a default paragraph. It then creates the parts
 * in a fixed order: mimetype, manifest, settings, meta, styles and content, and finally one part
 * per distinct picture path. Each XML part writer receives the same OdtWriterContext, so what the
 * context holds is shared across them.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace RalsaLin.Document.OpenDocument
{
    internal sealed class OdtWriterDirector : OdtPackageDirector
    {
        private readonly OdtWriterContext context;

        public OdtWriterDirector(OdtPackageBuilderBase builder, DocumentModel document)
            : base(builder)
        {
            this.context = new OdtWriterContext(document);
        }

        private void WritePlainPart(string part, Action<Stream> action, string contentType = "text/plain")
        {
            var stream = Builder.CreatePart(part, contentType);
            action(stream);
            // The part stream is flushed here but not disposed.
            stream.Flush();
        }

        private void WriteXmlPart(string part, Action<OdtXmlTextWriter, OdtWriterContext> action)
        {
            var stream = Builder.CreatePart(part, "text/xml");
            // UTF8Encoding(false) leaves out the byte order mark. WriteStartDocument then emits
            // the XML declaration before the part writer adds any element.
            var writer = new XmlTextWriter(stream, new UTF8Encoding(false));
            var xmlWriter = new OdtXmlTextWriter(writer);
            writer.WriteStartDocument();
            action(xmlWriter, this.context);
            // XmlTextWriter buffers its output, so it is flushed before the underlying stream.
            writer.Flush();
            stream.Flush();
        }

        private void WriteMimeType(Stream stream)
        {
            var writer = new StreamWriter(stream, new UTF8Encoding(false));
            // Written without a byte order mark, so the part holds exactly the media type string.
            writer.Write("application/vnd.oasis.opendocument.text");
            writer.Flush();
        }

        private void WriteMediaParts()
        {
            // Several pictures can map to one path. Grouping by path writes each path once, using
            // the first picture's data and format.
            var pics = context.PicturePaths
                .GroupBy(x => x.Value)
                .Select(x => new { Path = x.Key, Picture = x.First().Key });
            foreach (var pic in pics)
            {
                WritePlainPart(pic.Path, x =>
                {
                    // The picture's stream position is saved and restored, so copying from the
                    // start leaves the position where other code left it.
                    var position = pic.Picture.PictureStream.Position;
                    pic.Picture.PictureStream.Position = 0;
                    RalsaLin.IO.StreamExtensions.CopyTo(pic.Picture.PictureStream, x);
                    pic.Picture.PictureStream.Position = position;
                },
                pic.Picture.Format.FromPictureFormatToMediaType());
            }
        }

        public override void Construct()
        {
            // A document with one section and no blocks gets a paragraph whose ParentCollection is
            // that section's blocks. The paragraph is stored in the context as DefaultParagraph
            // for the part writers.
            if (context.Document.Sections.Count == 1 &&
                context.Document.Sections[0].Blocks.Count == 0)
            {
                var paragraph = new Paragraph(context.Document);
                paragraph.ParentCollection = context.Document.Sections[0].Blocks;
                context.DefaultParagraph = paragraph;
            }

            WritePlainPart(OdtPackageDirector.MimeType, this.WriteMimeType);
            WriteXmlPart(OdtPackageDirector.Manifest, Processing.ManifestContentWriter.WriteManifest);
            WriteXmlPart(OdtPackageDirector.SettingsXml, Processing.SettingContentWriter.WriteDocumentSettings);
            WriteXmlPart(OdtPackageDirector.MetaXml, Processing.MetaContentWriter.WriteDocumentMeta);
            WriteXmlPart(OdtPackageDirector.StylesXml, Processing.DocumentStyleWriter.WriteDocumentStyles);
            WriteXmlPart(OdtPackageDirector.ContentXml, Processing.DocumentContentWriter.WriteDocumentContent);
            WriteMediaParts();
        }
    }
}
