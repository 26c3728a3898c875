/*
 * Converts the ODF text field elements of a paragraph into Field objects, each carrying a field
 * type, an optional instruction string and the displayed result text. ReadField dispatches on the
 * element tag to one of the helpers. Each helper reads the element's attributes, then its inner
 * text, and finally hands both to CreateField. Attribute values are translated into instruction
 * switches, such as a number format or a \p switch. Date styles are looked up in the
 * NumberDateStyles held by the reader context.
 */
using RalsaLin.Document.Fields;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.OpenDocument.Styles;
using System.Collections.Generic;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class FieldContentReader
    {
        /// <summary>
        /// Null or empty inner text selects the constructor that takes no result text; otherwise
        /// the text read from the element is passed as the field's result.
        /// </summary>
        private static Field CreateField(OdtReaderContext context, FieldType fieldType, string instruction, string innerText)
        {
            if (!string.IsNullOrEmpty(innerText))
            {
                return new Field(context.Document, fieldType, instruction, innerText);
            }
            else
            {
                return new Field(context.Document, fieldType, instruction);
            }
        }

        /// <summary>
        /// Used for fields whose attributes carry nothing needed here. Attributes are not read, and
        /// the instruction is the fixed text given by ReadField, or null.
        /// </summary>
        private static Field ReadBasicField(OdtXmlTextReader reader, OdtReaderContext context, FieldType fieldType, string instructions = null)
        {
            string innerText = reader.ReadInnerText();
            return CreateField(context, fieldType, instructions, innerText);
        }

        /// <summary>
        /// Builds the instruction from style:num-format only. If ToNumFormat returns null the
        /// instruction stays null; otherwise it is prefixed with the \* switch, so a mapped format
        /// F gives the instruction \* F.
        /// </summary>
        private static Field ReadCountField(OdtXmlTextReader reader, OdtReaderContext context, FieldType fieldType)
        {
            string numFormat = null;

            foreach (var attribute in reader.GetAttributes())
            {
                if (attribute.Key == "style:num-format")
                {
                    numFormat = attribute.Value.ToNumFormat();
                    if (numFormat != null)
                    {
                        numFormat = "\\* " + numFormat;
                    }
                }
                else
                {
                    OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                }
            }

            var innerText = reader.ReadInnerText();

            return CreateField(context, fieldType, numFormat, innerText);
        }

        /// <summary>
        /// Shared by the date tags and the two database tags in ReadField. The instruction is the
        /// Format of the referenced data style, and its Language is copied onto the field's
        /// character format.
        /// </summary>
        private static Field ReadDateField(OdtXmlTextReader reader, OdtReaderContext context, FieldType fieldType)
        {
            string styleDataStyleName = null;

            foreach (var attribute in reader.GetAttributes())
            {
                if (attribute.Key == "style:data-style-name")
                {
                    styleDataStyleName = attribute.Value;
                }
                else
                {
                    OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                }
            }

            var innerText = reader.ReadInnerText();

            // A name with no entry in NumberDateStyles yields null, which leaves both the
            // instruction and the language null.
            OdtNumberDateStyle numberDateStyle = context.NumberDateStyles.GetValueOrDefault(styleDataStyleName);
            var result = CreateField(context, fieldType, numberDateStyle?.Format, innerText);
            result.CharacterFormat.Language = numberDateStyle?.Language;
            return result;
        }

        /// <summary>
        /// Defaults to PageRef, so an element without text:reference-format, or with a value not
        /// listed below, becomes a page reference.
        /// </summary>
        private static Field ReadBookmarkRef(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string textRefName = null;
            string textReferenceFormat = null;
            FieldType fieldType = FieldType.PageRef;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:ref-name":
                        textRefName = attribute.Value;
                        break;

                    case "text:reference-format":
                        fieldType = attribute.Value switch
                        {
                            "page" => FieldType.PageRef,
                            "direction" => FieldType.Ref,
                            "text" => FieldType.Ref,
                            _ => FieldType.PageRef
                        };

                        // Only direction adds the \p switch; text gives a plain Ref.
                        if (fieldType == FieldType.Ref && attribute.Value == "direction")
                        {
                            textReferenceFormat = @"\p";
                        }
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                        break;
                }
            }

            var innerText = reader.ReadInnerText();

            // The bookmark name becomes the instruction, with the switch appended after a space.
            // Example: ref-name intro with reference-format direction gives Ref with instruction
            // intro \p, and with page it gives PageRef with instruction intro.
            textReferenceFormat = textReferenceFormat == null ? textRefName : textRefName + " " + textReferenceFormat;
            return CreateField(context, fieldType, textReferenceFormat, innerText);
        }

        private static Field ReadDatabaseDisplay(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string textColumnName = null;

            foreach (var attribute in reader.GetAttributes())
            {
                if (attribute.Key == "text:column-name")
                {
                    textColumnName = attribute.Value;
                }
                else
                {
                    OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                }
            }

            var innerText = reader.ReadInnerText();
            return CreateField(context, FieldType.MergeField, textColumnName, innerText);
        }

        /// <summary>
        /// Starts from an empty instruction, so a missing text:display, name-and-extension and any
        /// unlisted value all give no switch; only full gives \p.
        /// </summary>
        private static Field ReadFileName(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string instruction = "";

            foreach (var attribute in reader.GetAttributes())
            {
                if (attribute.Key == "text:display")
                {
                    instruction = attribute.Value switch
                    {
                        "name-and-extension" => "",
                        "full" => @"\p",
                        _ => "",
                    };
                }
                else
                {
                    OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                }
            }

            var innerText = reader.ReadInnerText();
            return CreateField(context, FieldType.FileName, instruction, innerText);
        }

        /// <summary>
        /// Only text:name is used, and other attributes are ignored without being logged, unlike
        /// the other readers here.
        /// </summary>
        private static Field ReadUserDefined(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string nameAttribute = null;

            foreach (var attribute in reader.GetAttributes())
            {
                if (attribute.Key == "text:name")
                {
                    nameAttribute = attribute.Value;
                }
            }

            // The name is wrapped in double quotes and followed by a space, so text:name Client
            // gives the quoted word Client plus a trailing space. Without the attribute, the
            // quotes are empty.
            var instructions = @"""" + nameAttribute + @""" ";
            var innerText = reader.ReadInnerText();
            return CreateField(context, FieldType.DocProperty, instructions, innerText);
        }

        /// <summary>
        /// Returns null for any tag without a case, so callers must check the result before use.
        /// Several tags share a FieldType: character and paragraph counts both become DocProperty
        /// fields, told apart only by their instruction.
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
                    // The fixed instruction names the document property, which FieldContentWriter
                    // maps back to text:character-count by name.
                    field = ReadBasicField(reader, context, FieldType.DocProperty, "CharactersWithSpaces");
                    break;

                case "text:creation-date":
                    field = ReadDateField(reader, context, FieldType.CreateDate);
                    break;

                case "text:creator":
                    // LastSavedBy seems to provide more accurate (actually correct) results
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
                    field = null;
                    break;
            }

            return field;
        }
    }
}
