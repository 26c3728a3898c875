/*
 * Loads a Flat OPC XML document by rebuilding, in memory, the zip package it describes and handing
 * that package to the DOCX loader. Each child of the root element becomes one zip entry named by
 * its name attribute. For XML content types, the first nested element's markup is written after a
 * UTF-8 declaration; for all other types, the base64 text is decoded to bytes. Every part's name
 * and content type are collected while the entries are written, and the content types entry is
 * built from that list once all parts are in.
 */
namespace RalsaLin.Office.Document.FlatOpc
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Text;
    using Interop.Office.OpenXml.Xml;
    using Interop.Office.Document.OpenXml.Packaging;
    using Interop.Office.Packaging;
    using XWriter = Interop.Office.Xml.XWriter;

    internal class FlatOpcReader
    {
        public static DocumentModel Load(Stream stream, string path, XmlLoadOptions loadOptions)
        {
            // The whole package is built in a MemoryStream before loading, so memory use grows
            // with document size.
            using (var tempStream = new MemoryStream())
            {
                ConvertFlatOpcStreamToDocxStream(stream, tempStream);

                // Rewinds so the loader reads the package from its first byte.
                tempStream.Position = 0;

                return LoadOptions.DocxDefault.Load(tempStream, path);
            }
        }

        private static void ConvertFlatOpcStreamToDocxStream(Stream flatOpcStream, Stream docxStream)
        {
            XElement.Root(flatOpcStream, root =>
            {
                using (var archive = new ZipArchive(false, docxStream))
                {
                    // Records whether any relationships part appeared; this decides whether a
                    // default for the relationships extension is registered.
                    bool hasAnyRelationship = false;
                    var parts = new List<Tuple<string, string>>();

                    foreach (XElement part in root.Elements)
                    {
                        if (part["contentType"] == "application/vnd.openxmlformats-package.relationships+xml")
                        {
                            hasAnyRelationship = true;
                        }

                        parts.Add(Tuple.Create(part["name"], part["contentType"]));

                        using (Stream entryStream = archive.CreateEntry(part["name"], true).Open())
                        {
                            WriteToStream(part, entryStream);
                        }
                    }

                    WriteContentTypes(parts, archive, hasAnyRelationship);
                }
            });
        }

        private static void WriteToStream(XElement part, Stream entryStream)
        {
            // Only the suffix is tested, so both "application/xml" and types ending in "+xml" are
            // written as XML text.
            if (part["contentType"].EndsWith("xml"))
            {
                using (var streamWriter = new StreamWriter(entryStream, Encoding.UTF8))
                {
                    streamWriter.Write("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>");
                    // Skips the xmlData wrapper and writes the first element inside it, which is
                    // the part's own root element.
                    streamWriter.Write(part.Elements.First().Elements.First().Xml);
                }
            }
            else
            {
                using (var binaryWriter = new BinaryWriter(entryStream))
                {
                    binaryWriter.Write(DecodeBase64(part.Elements.First().Content));
                }
            }
        }

        private static byte[] DecodeBase64(string base64)
        {
            // Removes the carriage returns and line feeds that wrapped base64 text carries before
            // decoding.
            var text = base64.Where(c => c != '\r' && c != '\n').ToArray();
            return System.Convert.FromBase64CharArray(text, 0, text.Length);
        }

        private static void WriteContentTypes(IList<Tuple<string, string>> parts, ZipArchive archive, bool hasAnyRelationship)
        {
            // A default for the custom XML extension is always registered; the relationships
            // default is added only when at least one relationships part exists.
            var collection = new PartContentTypeCollection();
            collection.AddCore(new PartContentType(new PartContentTypeKey(true, PackageInfo.CustomXml.Extension), PackageInfo.CustomXml.ContentType));

            if (hasAnyRelationship)
            {
                collection.AddCore(new PartContentType(new PartContentTypeKey(true, PackageInfo.Relationships.Extension), PackageInfo.Relationships.ContentType));
            }

            foreach (var part in parts)
            {
                collection.Add(part.Item1, part.Item2);
            }

            // The content types entry is written after every part entry, so it can list all of
            // them.
            using (var writer = XWriter.Create(archive.CreateEntry(PackageInfo.ContentTypes.NameHint, true).Open(), null))
            {
                collection.Write(writer);
            }
        }
    }
}
