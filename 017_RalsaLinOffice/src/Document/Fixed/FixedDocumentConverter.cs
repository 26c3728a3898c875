/*
 * Turns a fixed-layout document into a DocumentModel. VisualStructureConverter builds the model
 * from the sections, and the language and metadata dictionary are then copied onto it. Each
 * metadata entry goes through two lookups, one giving a built-in property slot and one giving a
 * custom property name, and AddProperty decides which of them receives the value. A non-empty
 * hyperlink base is written last, into the built-in HyperlinkBase slot.
 */
namespace RalsaLin.Office.Document.Fixed
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;

    internal static class FixedDocumentConverter
    {
        public static DocumentModel Convert(External.Fixed.FixedDocument fixedDocument)
        {
            // The model must exist before language, properties and hyperlink base can be set on
            // it.
            DocumentModel targetModel = new VisualStructureConverter().Convert(fixedDocument.Sections);

            targetModel.DefaultLanguage = fixedDocument.Language;
            ConvertProperties(fixedDocument.Properties, targetModel.DocumentProperties);

            // A null or empty hyperlink base leaves the built-in slot untouched.
            if (!string.IsNullOrEmpty(fixedDocument.HyperlinkBase))
            {
                targetModel.DocumentProperties.BuiltIn[BuiltInDocumentProperty.HyperlinkBase] = fixedDocument.HyperlinkBase;
            }

            return targetModel;
        }

        private static void ConvertProperties(IEnumerable<KeyValuePair<string, object>> properties, DocumentProperties documentProperties)
        {
            foreach (KeyValuePair<string, object> property in properties)
            {
                // Both lookups run for every key; AddProperty prefers the built-in slot and falls
                // back to the custom name.
                AddProperty(documentProperties, GetBuiltInProperty(property.Key), GetCustomProperty(property.Key), property.Value);
            }
        }

        /// <summary>
        /// Some built-ins accept two spellings, e.g. both "CreationDate" and "DateContentCreated"
        /// give DateContentCreated. Unknown keys give null, so their entries can only become custom
        /// properties.
        /// </summary>
        private static BuiltInDocumentProperty? GetBuiltInProperty(string key)
        {
            switch (key)
            {
                case "Title": return BuiltInDocumentProperty.Title;
                case "Author": return BuiltInDocumentProperty.Author;
                case "Subject": return BuiltInDocumentProperty.Subject;
                case "Comments": return BuiltInDocumentProperty.Comments;
                case "DateContentCreated":
                case "CreationDate": return BuiltInDocumentProperty.DateContentCreated;
                case "DateLastSaved":
                case "ModDate": return BuiltInDocumentProperty.DateLastSaved;
                case "Category": return BuiltInDocumentProperty.Category;
                case "Status": return BuiltInDocumentProperty.Status;
                case "Keywords": return BuiltInDocumentProperty.Keywords;
                case "LastSavedBy": return BuiltInDocumentProperty.LastSavedBy;
                case "Manager": return BuiltInDocumentProperty.Manager;
                case "Company": return BuiltInDocumentProperty.Company;
                // A "Creator" key lands in the Application slot, not in Author.
                case "Creator": return BuiltInDocumentProperty.Application;
                case "DateLastPrinted":
                case "LastPrinted": return BuiltInDocumentProperty.DateLastPrinted;
                default: return null;
            }
        }

        /// <summary>
        /// Every key is offered as a custom name except "Trapped", which yields null; since it has
        /// no built-in mapping either, a "Trapped" entry is never stored.
        /// </summary>
        private static string GetCustomProperty(string key)
        {
            return key == "Trapped" ? null : key;
        }

        /// <summary>
        /// Null values are skipped. A built-in slot only takes non-empty strings or DateTime values
        /// formatted as UTC text; anything else, e.g. an empty string or an Int32, falls through to
        /// the custom name.
        /// </summary>
        private static void AddProperty(DocumentProperties properties, BuiltInDocumentProperty? builtIn, string custom, object value)
        {
            if (value == null)
                return;

            if (builtIn.HasValue)
            {
                string builtInValue = value as string;

                if (string.IsNullOrEmpty(builtInValue) && value is DateTime)
                {
                    DateTime date = (DateTime)value;
                    // Converting to UTC keeps the trailing Z accurate: a local 10:00 on a UTC+2
                    // machine is stored as "...T08:00:00Z".
                    date = date.ToUniversalTime();
                    builtInValue = date.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture);
                }

                if (!string.IsNullOrEmpty(builtInValue))
                {
                    properties.BuiltIn[builtIn.Value] = builtInValue;
                    return;
                }
            }

            if (custom != null)
            {
                // Custom values keep their own type, but only bool, int, double, DateTime and
                // string are stored; other types such as long or decimal are dropped.
                switch (Type.GetTypeCode(value.GetType()))
                {
                    case TypeCode.Boolean:
                    case TypeCode.Int32:
                    case TypeCode.Double:
                    case TypeCode.DateTime:
                    case TypeCode.String:
                        properties.Custom[custom] = value;
                        break;
                }
            }
        }
    }
}
