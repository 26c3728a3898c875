/*
 * Converts an external fixed-layout document into a DocumentModel. The sections are built by
 * VisualStructureConverter, the language is copied over, and each metadata key/value pair is
 * mapped onto document properties. For each pair, GetBuiltInProperty and GetCustomProperty both
 * classify the key. AddProperty then uses the built-in slot when the value gives a non-empty
 * string, and otherwise falls back to a custom property, but only for a few primitive value types.
 * A non-empty hyperlink base is written last into the built-in HyperlinkBase slot.
 */
using System.Collections.Generic;
using System.Globalization;

namespace RalsaLin.Document.Fixed
{
    internal static class FixedDocumentConverter
    {
        #region Methods

        public static DocumentModel Convert(External.Fixed.FixedDocument fixedDocument)
        {
            // document
            var documentModel = new VisualStructureConverter().Convert(fixedDocument.Sections);
            documentModel.DefaultLanguage = fixedDocument.Language;

            // properties
            ConvertProperties(fixedDocument.Properties, documentModel.DocumentProperties);

            // hyperlink base
            if(!string.IsNullOrEmpty(fixedDocument.HyperlinkBase))
            {
                documentModel.DocumentProperties.BuiltIn[BuiltInDocumentProperty.HyperlinkBase] = fixedDocument.HyperlinkBase;
            }

            return documentModel;
        }

        private static void ConvertProperties(IEnumerable<KeyValuePair<string, object>> properties, DocumentProperties documentProperties)
        {
            foreach(var property in properties)
            {
                AddProperty(documentProperties,
                            GetBuiltInProperty(property.Key),
                            GetCustomProperty(property.Key),
                            property.Value);
            }
        }

        /// <summary>
        /// Maps known metadata key names to built-in slots, with aliases sharing one slot:
        /// "CreationDate" and "DateContentCreated" both give DateContentCreated, and "Creator"
        /// gives Application rather than Author. Any other key returns null, so it can only become
        /// a custom property.
        /// </summary>
        private static BuiltInDocumentProperty? GetBuiltInProperty(string key)
        {
            switch(key)
            {
                case "Title":
                    return BuiltInDocumentProperty.Title;
                case "Author":
                    return BuiltInDocumentProperty.Author;
                case "Subject":
                    return BuiltInDocumentProperty.Subject;
                case "Comments":
                    return BuiltInDocumentProperty.Comments;
                case "DateContentCreated":
                case "CreationDate":
                    return BuiltInDocumentProperty.DateContentCreated;
                case "DateLastSaved":
                case "ModDate":
                    return BuiltInDocumentProperty.DateLastSaved;
                case "Category":
                    return BuiltInDocumentProperty.Category;
                case "Status":
                    return BuiltInDocumentProperty.Status;
                case "Keywords":
                    return BuiltInDocumentProperty.Keywords;
                case "LastSavedBy":
                    return BuiltInDocumentProperty.LastSavedBy;
                case "Manager":
                    return BuiltInDocumentProperty.Manager;
                case "Company":
                    return BuiltInDocumentProperty.Company;
                case "Creator":
                    return BuiltInDocumentProperty.Application;
                case "DateLastPrinted":
                case "LastPrinted":
                    return BuiltInDocumentProperty.DateLastPrinted;

            }
            return null;
        }

        /// <summary>
        /// Every key except "Trapped" is also a valid custom name, including keys that have a
        /// built-in slot; the custom name is only used when AddProperty cannot store the value as
        /// built-in.
        /// </summary>
        private static string GetCustomProperty(string key)
        {
            if(key == "Trapped")
            {
                return null;
            }
            return key;
        }

        private static void AddProperty(DocumentProperties properties,
                                        BuiltInDocumentProperty? builtIn,
                                        string custom,
                                        object value)
        {
            // Null values are dropped for both built-in and custom properties.
            if(value == null)
            {
                return;
            }

            if(builtIn != null)
            {
                // Strings are used as they are; a non-string value leaves stringValue null unless
                // it is a DateTime.
                var stringValue = value as string;
                if(string.IsNullOrEmpty(stringValue))
                {
                    if(value is System.DateTime)
                    {
                        var dateTime = (System.DateTime)value;
                        // Dates are converted to UTC and written in ISO 8601 with a trailing "Z",
                        // so stored values do not depend on the local time zone or culture.
                        dateTime = dateTime.ToUniversalTime();
                        stringValue = dateTime.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture);
                    }
                }

                // Only a non-empty string ends up in the built-in slot; an int under "Title", or
                // an empty title string, falls through to the custom branch below.
                if(!string.IsNullOrEmpty(stringValue))
                {
                    properties.BuiltIn[builtIn.Value] = stringValue;
                    return;
                }
            }

            // Reached when the key has no built-in slot or the value could not be stored as one;
            // for example, "Title" with value 5 becomes custom property "Title" = 5.
            if(custom != null)
            {
                // Only Boolean, Int32, Double, DateTime and String values are stored; other types,
                // such as long or float, are silently dropped.
                switch(System.Type.GetTypeCode(value.GetType()))
                {
                    case System.TypeCode.Boolean:
                    case System.TypeCode.Int32:
                    case System.TypeCode.Double:
                    case System.TypeCode.DateTime:
                    case System.TypeCode.String:
                        {
                            properties.Custom[custom] = value;
                            return;
                        }
                }
            }
        }

        #endregion
    }
}
