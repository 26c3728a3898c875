/*
 * Loads a flat OPC document, which is a single XML file listing package parts, by first rebuilding
 * it as a DOCX zip in memory and then loading that zip with the default DOCX options. Each part
 * element becomes one zip entry. XML content types are written as UTF-8 text with a declaration,
 * and all other types are decoded from base64. The names and content types of all parts are
 * collected along the way, so [Content_Types].xml can be written once every part entry exists.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using RalsaLin.Document.OpenXml.Packaging;
using RalsaLin.OpenXml.Xml;
using RalsaLin.Packaging;

namespace RalsaLin.Document.FlatOpc
{
    internal class FlatOpcReader
    {
        public static DocumentModel Load(Stream stream, string path, XmlLoadOptions loadOptions)
        {
            // convert flat OPC to DOCX
            using(var docxStream = new MemoryStream())
            {
                ConvertFlatOpcStreamToDocxStream(stream, docxStream);
                // Rewinds the memory stream so the DOCX loader reads from the first byte that was
                // written.
                docxStream.Position = 0;
                return LoadOptions.DocxDefault.Load(docxStream, path);
            }
        }

        #region Methods

        private static void ConvertFlatOpcStreamToDocxStream(Stream flatOpcStream, Stream docxStream)
        {
            XElement.Root(flatOpcStream, root =>
            {
                using(var archive = new ZipArchive(false, docxStream))
                {
                    // Tracked so the relationships default content type is only registered when at
                    // least one relationships part exists.
                    var hasAnyRelationship = false;
                    var parts = new List<Tuple<string, string>>();

                    // write parts
                    foreach(var part in root.Elements)
                    {
                        if(part["contentType"] == "application/vnd.openxmlformats-package.relationships+xml")
                        {
                            hasAnyRelationship = true;
                        }

                        // Names and content types are kept in document order for
                        // WriteContentTypes, which runs after the loop.
                        parts.Add(new Tuple<string, string>(part["name"], part["contentType"]));

                        using(var partStream = archive.CreateEntry(part["name"], true).Open())
                        {
                            WriteToStream(part, partStream);
                        }
                    }

                    // create [Content_Types].xml
                    WriteContentTypes(parts, archive, hasAnyRelationship);
                }
            });
        }

        private static void WriteToStream(XElement part, Stream entryStream)
        {
            XElement data;
            // Any content type ending in "xml", such as "application/xml" or one ending in "+xml",
            // is treated as text. Its markup is the first grandchild of the part element (part >
            // xmlData > root); for any other type, the first child holds base64 text.
            if(part["contentType"].EndsWith("xml"))
            {
                // text-based part
                using(var writer = new StreamWriter(entryStream, Encoding.UTF8))
                {
                    // Each text entry starts with an explicit UTF-8 standalone declaration,
                    // followed by the part's root element markup.
                    writer.Write(@"<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>");
                    data = part.Elements.First().Elements.First();
                    writer.Write(data.Xml);
                }
            }
            else
            {
                // binary document
                using(var writer = new BinaryWriter(entryStream))
                {
                    data = part.Elements.First();
                    writer.Write(DecodeBase64(data.Content));
                }
            }
        }

        private static byte[] DecodeBase64(string base64)
        {
            // Removes CR and LF line breaks, such as those FlatOpcWriter inserts after every 76
            // base64 characters, before the characters are decoded.
            var filtered = base64.Where(c => c != '\r' && c != '\n').ToArray();
            return System.Convert.FromBase64CharArray(filtered, 0, filtered.Length);
        }

        private static void WriteContentTypes(IList<Tuple<string, string>> parts, ZipArchive archive, bool hasAnyRelationship)
        {
            var partContentTypes = new PartContentTypeCollection();
            // The CustomXml extension default is always registered; the relationships default is
            // added only when hasAnyRelationship is set.
            partContentTypes.AddCore(new PartContentType(new PartContentTypeKey(true, PackageInfo.CustomXml.Extension), PackageInfo.CustomXml.ContentType));

            if(hasAnyRelationship)
            {
                partContentTypes.AddCore(new PartContentType(new PartContentTypeKey(true, PackageInfo.Relationships.Extension), PackageInfo.Relationships.ContentType));
            }

            foreach(var part in parts)
            {
                partContentTypes.Add(part.Item1, part.Item2);
            }

            // [Content_Types].xml is created as the last zip entry, after every part entry has
            // been written.
            using(var writer = RalsaLin.Xml.XWriter.Create(archive.CreateEntry(PackageInfo.ContentTypes.NameHint, true).Open()))
            {
                partContentTypes.Write(writer);
            }
        }

        #endregion
    }
}
