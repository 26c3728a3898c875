/*
 * Writes the package manifest: fixed entries for the package root and four XML parts, then one
 * entry per distinct picture stream. Document pictures come first, then list bullet pictures.
 * Along the way it fills context.PicturePaths, mapping each Picture object to its path inside the
 * package; ListStyleWriter reads that map for image bullets.
 */
using System.Linq;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class ManifestContentWriter
    {
        private static void WriteFileEntry(OdtXmlTextWriter writer, string path, string mediaType)
        {
            writer.StartElement("manifest:file-entry")
                .WithAttribute("manifest:full-path", path)
                .WithAttribute("manifest:media-type", mediaType)
                .EndElement();
        }

        /// <summary>
        /// Pictures are grouped by PictureStream compared with ==. When an earlier picture already
        /// uses the same stream, this picture gets the same path and no new entry is written. When
        /// none matches, FirstOrDefault yields a default pair whose Value is null.
        /// </summary>
        private static void WritePicture(OdtXmlTextWriter writer, OdtWriterContext context, Picture picture,
            string imageName, int imageNum, out bool pathAlreadyAdded)
        {
            var item = context.PicturePaths.FirstOrDefault(x => x.Key.PictureStream == picture.PictureStream);

            var path = item.Value;

            pathAlreadyAdded = path != null;

            if (pathAlreadyAdded)
            {
                context.PicturePaths[picture] = path;
                return;
            }

            var extension = picture.Format.FromPictureFormatToExtension();
            var mediaType = picture.Format.FromPictureFormatToMediaType();

            // Example: imageName "image", imageNum 3 and extension "png" give "media/image3.png".
            path = string.Format("media/{0}{1}.{2}", imageName, imageNum, extension);

            context.PicturePaths[picture] = path;

            WriteFileEntry(writer, path, mediaType);
        }

        public static void WriteManifest(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            writer.StartElement("manifest:manifest")
                .WithAttribute("xmlns:manifest", "urn:oasis:names:tc:opendocument:xmlns:manifest:1.0");

            WriteFileEntry(writer, "/", "application/vnd.oasis.opendocument.text");
            WriteFileEntry(writer, "content.xml", "text/xml");
            WriteFileEntry(writer, "styles.xml", "text/xml");
            WriteFileEntry(writer, "settings.xml", "text/xml");
            WriteFileEntry(writer, "meta.xml", "text/xml");

            // imageNum advances only when a new entry was written, so file names stay consecutive
            // even when pictures share a stream.
            int imageNum = 1;

            foreach (Picture picture in context.Document.GetChildElements(true, ElementType.Picture))
            {
                bool pathAlreadyAdded;

                WritePicture(writer, context, picture, "image", imageNum, out pathAlreadyAdded);

                if (!pathAlreadyAdded)
                {
                    imageNum++;
                }
            }

            // Bullet images restart numbering at 1 but use the "bullet-image" name, so they do not
            // clash with document images. Only list paragraphs whose level has a bullet picture
            // are visited.
            imageNum = 1;

            foreach (Paragraph paragraph in context.Document.GetChildElements(true, ElementType.Paragraph))
            {
                if (paragraph.ListFormat.IsList)
                {
                    var picture = paragraph.ListFormat.ListLevelFormat.BulletPicture;

                    if (picture != null)
                    {
                        bool pathAlreadyAdded;
                        WritePicture(writer, context, picture, "bullet-image", imageNum, out pathAlreadyAdded);

                        if (!pathAlreadyAdded)
                        {
                            imageNum++;
                        }
                    }
                }
            }

            writer.EndElement();
        }
    }
}
