/*
 * Saves a document as Flat OPC XML. The document is first saved as DOCX into memory, and that zip
 * package is then reopened so each part can be written as a pkg:part element under one pkg:package
 * root. Parts whose content type ends in "xml" are embedded as raw markup in pkg:xmlData, with
 * their XML declaration stripped. All other parts become line-wrapped base64 text in
 * pkg:binaryData. Only the image DPI setting carries over from the XML save options to the DOCX
 * save.
 */
namespace RalsaLin.Office.Document.FlatOpc
{
    using System;
    using System.IO;
    using System.Linq;
    using System.Text;
    using Interop.Office.Document.OpenXml.Packaging;
    using Interop.Office.OpenXml.Xml;
    using Interop.Office.Packaging;

    internal class FlatOpcWriter
    {
        public static void Save(DocumentModel document, Stream stream, XmlSaveOptions saveOptions)
        {
            using (var tempStream = new MemoryStream())
            {
                // The DOCX save fills tempStream, which must be rewound before it is read back as
                // a zip.
                document.Save(tempStream, Convert(saveOptions));

                tempStream.Position = 0;

                ConvertDocxStreamToFlatOpc(tempStream, stream);
            }
        }

        private static void ConvertDocxStreamToFlatOpc(Stream docxStream, Stream flatOpcStream)
        {
            // The root element and its namespace declaration are opened before any part is read
            // and closed after the package is disposed; Flush pushes the buffered output to the
            // caller's stream.
            var writer = new XWriter(flatOpcStream, "pkg");
            writer.WriteStartElement("pkg:package");
            writer.WriteAttribute<string>("xmlns:pkg", "http://schemas.microsoft.com/office/2006/xmlPackage");

            using (var package = new FullZipPackage(new ZipArchive(true, docxStream), true, null))
            {
                foreach (Part part in package.Parts)
                {
                    if (part.ContentType.EndsWith("xml"))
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
            writer.Flush();
        }

        private static void WriteXmlPart(XWriter writer, Part part)
        {
            writer.WriteStartElement("pkg:part");
            writer.WriteAttribute<string>("pkg:name", part.Name);
            writer.WriteAttribute<string>("pkg:contentType", part.ContentType);

            writer.WriteStartElement("pkg:xmlData");

            string xml = Encoding.UTF8.GetString(part.ToArray());

            if (xml.StartsWith("<?"))
            {
                // Drops everything up to and including the first '>' so no declaration ends up
                // nested inside pkg:xmlData; e.g. '<?xml ...?><w:document>' becomes
                // '<w:document>'.
                xml = xml.Substring(xml.IndexOf('>') + 1);
            }

            writer.WriteRaw(xml);
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        private static void WriteBinaryPart(XWriter writer, Part part)
        {
            writer.WriteStartElement("pkg:part");
            writer.WriteAttribute<string>("pkg:name", part.Name);
            writer.WriteAttribute<string>("pkg:contentType", part.ContentType);
            writer.WriteAttribute<string>("pkg:compression", "store");

            writer.WriteStartElement("pkg:binaryData");
            writer.WriteContent<string>(EncodeToBase64(part));
            writer.WriteEndElement();

            writer.WriteEndElement();
        }
        private static DocxSaveOptions Convert(XmlSaveOptions xmlSaveOptions)
        {
            return new DocxSaveOptions
            {
                ImageDpi = xmlSaveOptions.ImageDpi
            };
        }
        private static string EncodeToBase64(Part part)
        {
            using (Stream stream = part.GetStream())
            {
                using (BinaryReader reader = new BinaryReader(stream))
                {
                    // The whole part is read in one call, so its length must fit in an int.
                    int length = (int)reader.BaseStream.Length;

                    // Splits the base64 text into lines of 76 characters, each followed by
                    // Environment.NewLine. E.g. 100 base64 characters become a 76-character line
                    // and a 24-character line, both ending with a newline; an empty part gives an
                    // empty string.
                    return System.Convert.ToBase64String(reader.ReadBytes(length)).Select((c, i) => new { character = c, chunk = i / 76 })
                        .GroupBy(c => c.chunk)
                        .Aggregate(new StringBuilder(), (s, i) => s.Append(i.Aggregate(new StringBuilder(), (seed, it) => seed.Append(it.character), sb => sb.ToString())).Append(Environment.NewLine), s => s.ToString());
                }
            }
        }
    }
}
