/*
 * Reads the package manifest, recording the media type of each file entry in
 * context.ManifestMediaTypes, keyed by full path.
 */
using RalsaLin.Document;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class ManifestContentReader
    {
        /// <summary>
        /// Entries without manifest:full-path are skipped. A missing media type is stored as null,
        /// and a repeated path keeps the last entry's type.
        /// </summary>
        private static void ReadFileEntry(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string fullPath = null;
            string mediaType = null;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "manifest:full-path":
                        fullPath = attribute.Value;
                        break;

                    case "manifest:media-type":
                        mediaType = attribute.Value;
                        break;
                }
            }

            if (fullPath == null)
            {
                return;
            }

            context.ManifestMediaTypes[fullPath] = mediaType;
        }


        public static void ReadManifest(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var item in reader.ReadChildren())
            {
                if (item == "manifest:file-entry")
                {
                    ReadFileEntry(reader, context);
                }
            }
        }
    }
}
