/*
 * Reads meta content into the document's properties. Creator and date elements go into built-in
 * properties, and user-defined items go into custom properties, converted according to their
 * declared value type.
 */
using System;
using System.Xml;
using System.Globalization;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class MetaContentReader
    {
        /// <summary>
        /// Two elements feed each built-in property: dc:creator and meta:initial-creator set
        /// Author, and dc:date and meta:creation-date set DateContentCreated. Each assignment
        /// overwrites the last, so the element later in the file wins.
        /// </summary>
        private static void ReadMetaItems(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var item in reader.ReadChildren())
            {
                switch (item)
                {
                    case "dc:creator":
                        ReadBuiltInProperty(reader, context, BuiltInDocumentProperty.Author);
                        break;

                    case "dc:date":
                        ReadBuiltInProperty(reader, context, BuiltInDocumentProperty.DateContentCreated);
                        break;

                    case "meta:creation-date":
                        ReadBuiltInProperty(reader, context, BuiltInDocumentProperty.DateContentCreated);
                        break;

                    case "meta:initial-creator":
                        ReadBuiltInProperty(reader, context, BuiltInDocumentProperty.Author);
                        break;

                    case "meta:user-defined":
                        ReadMetaUserDefined(reader, context);
                        break;
                }
            }
        }

        /// <summary>
        /// Items without meta:name are skipped, and the value type defaults to string.
        /// </summary>
        private static void ReadMetaUserDefined(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            string valueType = "string";

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "meta:name":
                        name = attribute.Value;
                        break;
                    case "meta:value-type":
                        valueType = attribute.Value;
                        break;

                }
            }

            if (name == null)
            {
                return;
            }

            var text = reader.ReadInnerText();

            object value = "";

            // Empty text stores "" whatever the type. Otherwise boolean and float values are
            // parsed, float with the invariant culture so "1.5" reads the same on any machine.
            // date uses DateTime.Parse with the current culture. time is an XML duration added to
            // DateTime.MinValue, so "PT1H30M" becomes 01:30 on the minimum date. Any other type
            // keeps the text as is.
            if (!string.IsNullOrEmpty(text))
            {
                value = (valueType == "boolean") ? (object)bool.Parse(text) :
                        (valueType == "date") ? DateTime.Parse(text) :
                        (valueType == "float") ? double.Parse(text, CultureInfo.InvariantCulture) :
                        (valueType == "time") ? DateTime.MinValue.Add(XmlConvert.ToTimeSpan(text)) : (object)text;
            }

            context.Document.DocumentProperties.Custom.Add(name, value);
        }

        /// <summary>
        /// A null inner text leaves the property unchanged, while an empty string is stored.
        /// </summary>
        private static void ReadBuiltInProperty(OdtXmlTextReader reader, OdtReaderContext context, BuiltInDocumentProperty property)
        {
            var text = reader.ReadInnerText();

            if (text != null)
            {
                context.Document.DocumentProperties.BuiltIn[property] = text;
            }
        }


        /// <summary>
        /// Only office:meta children are read; all other elements at this level are passed over.
        /// </summary>
        public static void ReadMeta(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var item in reader.ReadChildren())
            {
                if (item == "office:meta")
                {
                    ReadMetaItems(reader, context);
                }
            }
        }
    }
}
