/*
 * Converts ODF text field elements into the document model's Field objects. ReadField picks a
 * reader by element tag. Basic fields take only their inner text; count fields turn
 * style:num-format into a "\*" switch; date fields resolve their data style through
 * context.NumberDateStyles. The bookmark, database, file-name and user-defined readers build their
 * instructions from their own attributes. Readers that inspect attributes do so before calling
 * ReadInnerText, and every reader builds its result through CreateField.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.OpenDocument.ContentElements;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class FieldContentReader
    {
        /// <summary>
        /// A null or empty inner text selects the constructor without result text. Otherwise the
        /// text is passed as the field's result.
        /// </summary>
        private static Field CreateField(OdtReaderContext context, FieldType fieldType, string instruction, string innerText)
        {
            return string.IsNullOrEmpty(innerText) ? new Field(context.Document, fieldType, instruction) : new Field(context.Document, fieldType, instruction, innerText);
        }

        /// <summary>
        /// The instruction string is passed through unchanged. For example, text:character-count
        /// arrives here as a DocProperty field with the instruction "CharactersWithSpaces".
        /// </summary>
        private static Field ReadBasicField(OdtXmlTextReader reader, OdtReaderContext context, FieldType fieldType, string instructions = null)
        {
            string innerText = reader.ReadInnerText();
            return CreateField(context, fieldType, instructions, innerText);
        }

        private static Field ReadCountField(OdtXmlTextReader reader, OdtReaderContext context, FieldType fieldType)
        {
            string numFormat = null;
            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                if (attribute.Key == "style:num-format")
                {
                    // When ToNumFormat gives a format name F, the instruction becomes "\* F". When
                    // ToNumFormat returns null, the field gets no instruction.
                    numFormat = attribute.Value.ToNumFormat();
                    if (numFormat != null)
                    {
                        numFormat = @"\* " + numFormat;
                    }
                }
                else
                {
                    attribute.Key.PrintSkippedAttributeInfo();
                }
            }

            string innerText = reader.ReadInnerText();
            return CreateField(context, fieldType, numFormat, innerText);
        }

        private static Field ReadDateField(OdtXmlTextReader reader, OdtReaderContext context, FieldType fieldType)
        {
            string dataStyleName = null;

            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                if (attribute.Key == "style:data-style-name")
                {
                    dataStyleName = attribute.Value;
                }
                else
                {
                    attribute.Key.PrintSkippedAttributeInfo();
                }
            }

            string innerText = reader.ReadInnerText();
            // A data style name that is not in NumberDateStyles yields null. In that case both the
            // field instruction and its language are null.
            OdtNumberDateStyle dateStyle = context.NumberDateStyles.GetValueOrDefault(dataStyleName);
            Field field = CreateField(context, fieldType, dateStyle?.Format, innerText);
            // The date style's language is copied to the field's character format, so it stays
            // with the field.
            field.CharacterFormat.Language = dateStyle?.Language;
            return field;
        }

        private static Field ReadBookmarkRef(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string refName = null;
            string fieldCode = null;
            // PageRef is kept when there is no text:reference-format attribute or when its value
            // is not recognized.
            FieldType fieldType = FieldType.PageRef;

            foreach (KeyValuePair<string, string> item in reader.GetAttributes())
            {
                switch (item.Key)
                {
                    case "text:ref-name":
                        refName = item.Value;
                        break;
                    case "text:reference-format":
                        switch (item.Value)
                        {
                            case "page":
                                fieldType = FieldType.PageRef;
                                break;
                            case "direction":
                                fieldType = FieldType.Ref;
                                break;
                            case "text":
                                fieldType = FieldType.Ref;
                                break;
                            default:
                                fieldType = FieldType.PageRef;
                                break;
                        }

                        // Only "direction" adds the \p switch; "text" produces a plain Ref.
                        if (fieldType == FieldType.Ref && item.Value == "direction")
                            fieldCode = @"\p";
                        break;
                    default:
                        item.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            string innerText = reader.ReadInnerText();
            // Example: ref-name "Intro" with format "direction" gives "Intro \p", and with "page"
            // gives "Intro". Without text:ref-name, the instruction is null, or " \p" for
            // "direction".
            fieldCode = fieldCode == null ? refName : refName + " " + fieldCode;
            return CreateField(context, fieldType, fieldCode, innerText);
        }

        private static Field ReadDatabaseDisplay(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                if (attribute.Key == "text:column-name")
                {
                    name = attribute.Value;
                }
                else
                {
                    attribute.Key.PrintSkippedAttributeInfo();
                }
            }

            string innerText = reader.ReadInnerText();
            // The column name becomes the MergeField instruction. It is null when text:column-name
            // is absent.
            return CreateField(context, FieldType.MergeField, name, innerText);
        }

        private static Field ReadFileName(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string fieldCode = "";
            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                if (attribute.Key == "text:display")
                {
                    // "full" maps to \p. "name-and-extension" and any other value give an empty
                    // instruction, which is an empty string rather than null.
                    fieldCode = attribute.Value == "name-and-extension" ? "" : attribute.Value == "full" ? @"\p" : "";
                }
                else
                {
                    attribute.Key.PrintSkippedAttributeInfo();
                }
            }

            string innerText = reader.ReadInnerText();
            return CreateField(context, FieldType.FileName, fieldCode, innerText);
        }

        private static Field ReadUserDefined(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            foreach (KeyValuePair<string, string> attribute in reader.GetAttributes())
            {
                if (attribute.Key == "text:name")
                {
                    // Attributes other than text:name are ignored without calling
                    // PrintSkippedAttributeInfo.
                    name = attribute.Value;
                }
            }

            // The name is wrapped in quotes and followed by a space. For example, Client gives
            // "\"Client\" ", and a missing text:name gives "\"\" ".
            string fieldCode = "\"" + name + "\" ";
            string innerText = reader.ReadInnerText();
            return CreateField(context, FieldType.DocProperty, fieldCode, innerText);
        }

        /// <summary>
        /// Dispatches on the element tag. text:creator maps to LastSavedBy, while
        /// text:initial-creator maps to Author. The character and paragraph counts become
        /// DocProperty fields named by property. text:database-next and text:database-row-number
        /// also go through ReadDateField, so they look up style:data-style-name as well.
        /// </summary>
        public static Field ReadField(OdtXmlTextReader reader, OdtReaderContext context, string tag)
        {
            Field field;

            switch (tag)
            {
                case "text:bookmark-ref":
                    field = ReadBookmarkRef(reader, context);
                    break;
                case "text:character-count":
                    field = ReadBasicField(reader, context, FieldType.DocProperty, "CharactersWithSpaces");
                    break;
                case "text:creation-date":
                    field = ReadDateField(reader, context, FieldType.CreateDate);
                    break;
                case "text:creator":
                    field = ReadBasicField(reader, context, FieldType.LastSavedBy);
                    break;
                case "text:database-display":
                    field = ReadDatabaseDisplay(reader, context);
                    break;
                case "text:database-next":
                    field = ReadDateField(reader, context, FieldType.Next);
                    break;
                case "text:database-row-number":
                    field = ReadDateField(reader, context, FieldType.MergeRec);
                    break;
                case "text:date":
                    field = ReadDateField(reader, context, FieldType.Date);
                    break;
                case "text:description":
                    field = ReadBasicField(reader, context, FieldType.Comments);
                    break;
                case "text:editing-cycles":
                    field = ReadBasicField(reader, context, FieldType.RevNum);
                    break;
                case "text:editing-duration":
                    field = ReadBasicField(reader, context, FieldType.EditTime);
                    break;
                case "text:file-name":
                    field = ReadFileName(reader, context);
                    break;
                case "text:initial-creator":
                    field = ReadBasicField(reader, context, FieldType.Author);
                    break;
                case "text:keywords":
                    field = ReadBasicField(reader, context, FieldType.Keywords);
                    break;
                case "text:modification-date":
                    field = ReadDateField(reader, context, FieldType.SaveDate);
                    break;
                case "text:page-count":
                    field = ReadCountField(reader, context, FieldType.NumPages);
                    break;
                case "text:page-number":
                    field = ReadCountField(reader, context, FieldType.Page);
                    break;
                case "text:paragraph-count":
                    field = ReadBasicField(reader, context, FieldType.DocProperty, "Paragraphs");
                    break;
                case "text:print-date":
                    field = ReadDateField(reader, context, FieldType.PrintDate);
                    break;
                case "text:subject":
                    field = ReadBasicField(reader, context, FieldType.Subject);
                    break;
                case "text:template-name":
                    field = ReadBasicField(reader, context, FieldType.Template);
                    break;
                case "text:title":
                    field = ReadBasicField(reader, context, FieldType.Title);
                    break;
                case "text:user-defined":
                    field = ReadUserDefined(reader, context);
                    break;
                case "text:word-count":
                    field = ReadCountField(reader, context, FieldType.NumWords);
                    break;
                default:
                    // null signals that the tag is not one of the supported field elements.
                    field = null;
                    break;
            }

            return field;
        }
    }
}
