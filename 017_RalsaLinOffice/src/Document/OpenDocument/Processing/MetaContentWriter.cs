/*
 * Writes the OpenDocument metadata part. WriteDocumentMeta opens the office:document-meta root
 * with the namespace declarations its descendants use. WriteMeta then fills one office:meta
 * element with a fixed generator and template, author and creation-date values from the built-in
 * document properties, and one meta:user-defined element per custom property. Each helper that
 * opens an element closes it before returning, so the order of calls in WriteMeta is the order of
 * the children in the output.
 */
using System;
using System.Globalization;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class MetaContentWriter
    {
        #region Methods

        static void WriteCreationDate(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // The null-forgiving operator only silences the nullable warning; whatever
            // GetValueOrDefault returns for the creation date goes to WithInnerText unchanged.
            writer.StartElement("meta:creation-date")
                .WithInnerText(context.Document.DocumentProperties.BuiltIn.GetValueOrDefault(BuiltInDocumentProperty.DateContentCreated)!)
                .EndElement();
        }

        static void WriteCreator(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // Reads the same Author property as WriteInitialCreator, so dc:creator and
            // meta:initial-creator always carry the same text.
            writer.StartElement("dc:creator")
                .WithInnerText(context.Document.DocumentProperties.BuiltIn.GetValueOrDefault(BuiltInDocumentProperty.Author)!)
                .EndElement();
        }

        static void WriteDate(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // Uses the same creation-date property as WriteCreationDate, so dc:date and
            // meta:creation-date hold the same value.
            writer.StartElement("dc:date")
                .WithInnerText(context.Document.DocumentProperties.BuiltIn.GetValueOrDefault(BuiltInDocumentProperty.DateContentCreated)!)
                .EndElement();
        }

        static void WriteDocumentStatistic(OdtXmlTextWriter writer, OdtWriterContext context)
        {
        }

        static void WriteGenerator(OdtXmlTextWriter writer)
        {
            // The generator text is a constant and does not depend on the document being written.
            writer.StartElement("meta:generator")
                .WithInnerText("GemBox.Document")
                .EndElement();
        }

        static void WriteInitialCreator(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            writer.StartElement("meta:initial-creator")
                .WithInnerText(context.Document.DocumentProperties.BuiltIn.GetValueOrDefault(BuiltInDocumentProperty.Author)!)
                .EndElement();
        }

        static void WriteMeta(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            writer.StartElement("office:meta");
            WriteGenerator(writer);

            WriteInitialCreator(writer, context);
            WriteCreator(writer, context);
            WriteCreationDate(writer, context);
            WriteDate(writer, context);
            WriteTemplate(writer);

            // Write custom document properties.
            foreach (var property in context.Document.DocumentProperties.Custom)
                WriteUserDefined(writer, property.Key, property.Value);

            WriteDocumentStatistic(writer, context);
            writer.EndElement();
        }

        static void WriteTemplate(OdtXmlTextWriter writer)
        {
            // Ends the element right after its two attributes, so meta:template is always empty
            // and points at the same fixed template reference for every document.
            writer.StartElement("meta:template")
                .WithAttribute("xlink:href", "Normal.dotm")
                .WithAttribute("xlink:type", "simple")
                .EndElement();
        }

        /// <summary>
        /// Picks the ODF value type and the matching text in two parallel switches. A double 1.5
        /// gives value-type float and text 1.5, and true gives boolean and true. An int 42 matches
        /// no typed case, so it falls to string with its text from ToString.
        /// </summary>
        static void WriteUserDefined(OdtXmlTextWriter writer, string name, object value)
        {
            // Determine value type.
            string valueType = value switch
            {
                bool => "boolean",
                DateTime => "date",
                double or float => "float",
                _ => "string"
            };

            // Typed values are written in the culture-independent form their declared type requires.
            string valueText = value switch
            {
                bool b => b ? "true" : "false",
                DateTime dt => dt.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture),
                double dbl => dbl.ToString("R", CultureInfo.InvariantCulture),
                float flt => flt.ToString("R", CultureInfo.InvariantCulture),
                _ => value.ToString()
            };

            writer.StartElement("meta:user-defined")
                .WithAttribute("meta:name", name)
                .WithAttribute("meta:value-type", valueType)
                .WithInnerText(valueText)
                .EndElement();
        }

        public static void WriteDocumentMeta(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // The prefixes office, meta, dc and xlink are declared on the root so every element
            // WriteMeta writes below it can use them.
            writer.StartElement("office:document-meta")
                .WithAttribute("xmlns:office", "urn:oasis:names:tc:opendocument:xmlns:office:1.0")
                .WithAttribute("xmlns:meta", "urn:oasis:names:tc:opendocument:xmlns:meta:1.0")
                .WithAttribute("xmlns:dc", "http://purl.org/dc/elements/1.1/")
                .WithAttribute("xmlns:xlink", "http://www.w3.org/1999/xlink")
                .WithAttribute("office:version", "1.3");

            WriteMeta(writer, context);
            writer.EndElement();
        }
        #endregion
    }
}
