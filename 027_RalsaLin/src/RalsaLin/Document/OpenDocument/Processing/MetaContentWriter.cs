/*
 * Writes the document metadata part as XML. WriteDocumentMeta opens an office:document-meta root
 * that carries namespace declarations and version 1.3, and WriteMeta fills one office:meta element
 * inside it. The children come in a fixed sequence: generator, initial creator, creator, creation
 * date, date, template, and then one user-defined element per custom document property, in the
 * order the custom collection enumerates them. Built-in values come from the document properties
 * held by the writer context. Each helper opens and closes its own element through the fluent
 * writer, so it leaves the writer at the nesting level it found.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class MetaContentWriter
    {
        private static void WriteCreationDate(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            writer
                .StartElement(XmlnsPrefix.Meta + ":creation-date")
                .WithInnerText(context.Document.DocumentProperties.BuiltIn.GetValueOrDefault(BuiltInDocumentProperty.DateContentCreated))
                .EndElement();
        }

        private static void WriteCreator(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // dc:creator and meta:initial-creator both take the Author property, so the two
            // elements carry the same text.
            writer
                .StartElement(XmlnsPrefix.Dc + ":creator")
                .WithInnerText(context.Document.DocumentProperties.BuiltIn.GetValueOrDefault(BuiltInDocumentProperty.Author))
                .EndElement();
        }

        private static void WriteDate(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // creation-date and dc:date both read DateContentCreated, so the output holds the same
            // value twice.
            writer
                .StartElement(XmlnsPrefix.Dc + ":date")
                .WithInnerText(context.Document.DocumentProperties.BuiltIn.GetValueOrDefault(BuiltInDocumentProperty.DateContentCreated))
                .EndElement();
        }

        private static void WriteDocumentStatistic(OdtXmlTextWriter writer, OdtWriterContext context)
        {
        }

        private static void WriteGenerator(OdtXmlTextWriter writer)
        {
            // The generator text is a fixed literal and is not taken from the document.
            writer
                .StartElement(XmlnsPrefix.Meta + ":generator")
                .WithInnerText("RalsaLin.Document")
                .EndElement();
        }

        private static void WriteInitialCreator(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            writer
                .StartElement(XmlnsPrefix.Meta + ":initial-creator")
                .WithInnerText(context.Document.DocumentProperties.BuiltIn.GetValueOrDefault(BuiltInDocumentProperty.Author))
                .EndElement();
        }

        private static void WriteMeta(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // Must run while the document-meta root is open. Every child below lands inside
            // office:meta, which this method closes itself at the end.
            writer.StartElement(XmlnsPrefix.Office + ":meta");

            WriteGenerator(writer);
            WriteInitialCreator(writer, context);
            WriteCreator(writer, context);
            WriteCreationDate(writer, context);
            WriteDate(writer, context);
            WriteTemplate(writer);

            foreach (var item in context.Document.DocumentProperties.Custom)
            {
                WriteUserDefined(writer, item.Key, item.Value);
            }

            WriteDocumentStatistic(writer, context);

            writer.EndElement();
        }

        private static void WriteTemplate(OdtXmlTextWriter writer)
        {
            // The template reference is a fixed href of type simple, written as attributes on an
            // element with no content.
            writer
                .StartElement(XmlnsPrefix.Meta + ":template")
                .WithAttribute(XmlnsPrefix.Xlink + ":href", "Normal.dotm")
                .WithAttribute(XmlnsPrefix.Xlink + ":type", "simple")
                .EndElement();
        }
        
        private static void WriteUserDefined(OdtXmlTextWriter writer, string name, object value)
        {
            // Type tests choose the value-type. A bool gives boolean, a DateTime gives date, and a
            // double or float gives float. Anything else, including integers, falls through to
            // string. A null value passes no test, reaches value.ToString() and throws
            // NullReferenceException, so callers must not pass null.
            var valueType =
                value is bool ? "boolean" :
                value is DateTime ? "date" :
                (value is double || value is float) ? "float" :
                "string";

            // Typed values are written in the culture-independent form their declared type requires.
            var valueText =
                value is bool b ? (b ? "true" : "false") :
                value is DateTime dt ? dt.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture) :
                value is double dbl ? dbl.ToString("R", CultureInfo.InvariantCulture) :
                value is float flt ? flt.ToString("R", CultureInfo.InvariantCulture) :
                value.ToString();

            // Worked example: a double 2.5 gives value-type float and text 2.5. A DateTime keeps
            // whole seconds only, with no fraction and no zone offset, because the format string
            // has neither part.
            writer
                .StartElement(XmlnsPrefix.Meta + ":user-defined")
                .WithAttribute(XmlnsPrefix.Meta + ":name", name)
                .WithAttribute(XmlnsPrefix.Meta + ":value-type", valueType)
                .WithInnerText(valueText)
                .EndElement();
        }

        public static void WriteDocumentMeta(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // The namespace declarations are chained onto the root right after it opens, before
            // WriteMeta writes any child.
            writer
                .StartElement("office:document-meta")
                .WithAttribute("xmlns:office", "urn:oasis:names:tc:opendocument:xmlns:office:1.0")
                .WithAttribute("xmlns:meta", "urn:oasis:names:tc:opendocument:xmlns:meta:1.0")
                .WithAttribute("xmlns:dc", "http://purl.org/dc/elements/1.1/")
                .WithAttribute("xmlns:xlink", "http://www.w3.org/1999/xlink")
                .WithAttribute(XmlnsPrefix.Office + ":version", "1.3");

            WriteMeta(writer, context);

            writer.EndElement();
        }
    }
}
