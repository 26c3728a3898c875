/*
 * Saves a document as flat OPC, the reverse of FlatOpcReader. The document is first saved as DOCX
 * into memory, carrying over only ImageDpi. That zip is then opened as a package, and one pkg:part
 * element is emitted per part inside a pkg:package root. Parts with an "xml" content type are
 * embedded as raw markup in pkg:xmlData with any leading declaration removed. All other parts
 * become base64 text in pkg:binaryData, broken into 76-character lines, which the reader strips
 * out again.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using RalsaLin.Document.OpenXml.Packaging;
using RalsaLin.OpenXml.Xml;
using RalsaLin.Packaging;

namespace RalsaLin.Document.FlatOpc
{
    internal class FlatOpcWriter
    {
        #region Methods

        public static void Save(DocumentModel document, Stream stream, XmlSaveOptions saveOptions)
        {
            // convert DOCX to flat OPC
            using(var memory = new MemoryStream())
            {
                document.Save(memory, Convert(saveOptions));
                // Rewinds the stream so the package reader sees the zip from its start.
                memory.Position = 0;

                ConvertDocxStreamToFlatOpc(memory, stream);
            }
        }

        private static void ConvertDocxStreamToFlatOpc(Stream docxStream, Stream flatOpcStream)
        {
            // The "pkg" prefix is used on every element; its namespace declaration is written by
            // hand as an attribute on the root.
            var writer = new XWriter(flatOpcStream, "pkg");
            writer.WriteStartElement("pkg:package");
            writer.WriteAttribute("xmlns:pkg", "http://schemas.microsoft.com/office/2006/xmlPackage");

            using(var package = new FullZipPackage(new ZipArchive(true, docxStream), true, null))
            {
                foreach(var part in package.Parts)
                {
                    // Uses the same "xml" suffix rule as FlatOpcReader, so each part is read back
                    // the same way it was written.
                    if(part.ContentType.EndsWith("xml"))
                    {
                        WriteXmlPart(writer, part);
                    }
                    else
                    {
                        WriteBinaryPart(writer, part);
                    }
                }
            }
            
            writer.WriteEndElement();
            // The writer is not disposed here; Flush pushes any buffered output into
            // flatOpcStream.
            writer.Flush();
        }

        private static void WriteXmlPart(XWriter writer, Part part)
        {
            writer.WriteStartElement("pkg:part");
            writer.WriteAttribute("pkg:name", part.Name);
            writer.WriteAttribute("pkg:contentType", part.ContentType);
            
            writer.WriteStartElement("pkg:xmlData");
            var xmlContent = Encoding.UTF8.GetString(part.ToArray());
            // Drops everything up to and including the first '>': "<?xml ...?><w:document ...>"
            // becomes "<w:document ...>". A declaration cannot appear inside the pkg:xmlData
            // element.
            if(xmlContent.StartsWith("<?"))
            {
                xmlContent = xmlContent.Substring(xmlContent.IndexOf('>') + 1);
            }
            writer.WriteRaw(xmlContent);
            writer.WriteEndElement();
            
            writer.WriteEndElement();
        }

        private static void WriteBinaryPart(XWriter writer, Part part)
        {
            writer.WriteStartElement("pkg:part");
            writer.WriteAttribute("pkg:name", part.Name);
            writer.WriteAttribute("pkg:contentType", part.ContentType);
            // Binary parts are marked as stored without compression.
            writer.WriteAttribute("pkg:compression", "store");

            writer.WriteStartElement("pkg:binaryData");
            writer.WriteContent(EncodeToBase64(part));
            writer.WriteEndElement();

            writer.WriteEndElement();
        }

        /// <summary>
        /// Only ImageDpi is carried over; all other DOCX settings keep their DocxSaveOptions
        /// defaults.
        /// </summary>
        private static DocxSaveOptions Convert(XmlSaveOptions xmlSaveOptions)
        {
            return new DocxSaveOptions
                {
                    ImageDpi = xmlSaveOptions.ImageDpi
                };
        }

        /// <summary>
        /// Reads the whole part, base64-encodes it, and groups the characters by index / 76, adding
        /// Environment.NewLine after each group. A 100-byte part gives 136 characters, which become
        /// a 76-character line and a 60-character line, each followed by a newline.
        /// </summary>
        private static string EncodeToBase64(Part part)
        {
            using(var stream = part.GetStream())
            using(var reader = new BinaryReader(stream))
            {
                var length = (int)reader.BaseStream.Length;
                return System.Convert.ToBase64String(reader.ReadBytes(length))
                    .Select((c, i) => new
                    {
                        Character = c,
                        Chunk = i / 76
                    })
                    .GroupBy(c => c.Chunk)
                    .Aggregate(new StringBuilder(),
                        (s, i) => s.Append(i.Aggregate(new StringBuilder(),
                                                       (seed, it) => seed.Append(it.Character),
                                                       sb => sb.ToString())).Append(Environment.NewLine),
                        s => s.ToString());
            }
        }

        #endregion
    }
}
