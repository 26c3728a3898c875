/*
 * Writes document-model Field objects as ODF text field elements, following the reader's mapping
 * in reverse. Three lookup tables map field types to tags for basic, date and count fields.
 * DocProperty fields are resolved by property name through a fourth, case-insensitive table, and
 * the method recurses into the type-based path when the property has its own field type. When the
 * result is a single Run, the field element is written through InlineContentWriter.WriteSpan with
 * that run; otherwise the element is written empty. Inside a table of contents, and for types with
 * no mapping, only the field's result inlines are written.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LightWord.Settings;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Visitor;
using RalsaLin.Office.Document.OpenDocument.ListStyles;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class FieldContentWriter
    {
        /// <summary>
        /// Fields written as bare tags with no attributes; the reader maps each of these tags back
        /// through ReadBasicField.
        /// </summary>
        static readonly Dictionary<FieldType, string> basicFieldCounterparts = new Dictionary<FieldType, string>()
        {
            [FieldType.Author] = "text:initial-creator",
            [FieldType.Comments] = "text:description",
            [FieldType.EditTime] = "text:editing-duration",
            [FieldType.Keywords] = "text:keywords",
            [FieldType.LastSavedBy] = "text:creator",
            [FieldType.RevNum] = "text:editing-cycles",
            [FieldType.Subject] = "text:subject",
            [FieldType.Template] = "text:template-name",
            [FieldType.Title] = "text:title"
        };

        /// <summary>
        /// Fields that carry a style:num-format attribute taken from the field's argument.
        /// </summary>
        static readonly Dictionary<FieldType, string> countFieldCounterparts = new Dictionary<FieldType, string>()
        {
            [FieldType.NumWords] = "text:word-count",
            [FieldType.Page] = "text:page-number",
            [FieldType.NumPages] = "text:page-count"
        };

        /// <summary>
        /// Fields that carry a style:data-style-name taken from context.FieldStyleNames.
        /// </summary>
        static readonly Dictionary<FieldType, string> dateFieldCounterparts = new Dictionary<FieldType, string>()
        {
            [FieldType.CreateDate] = "text:creation-date",
            [FieldType.Date] = "text:date",
            [FieldType.MergeRec] = "text:database-row-number",
            [FieldType.Next] = "text:database-next",
            [FieldType.PrintDate] = "text:print-date",
            [FieldType.SaveDate] = "text:modification-date",
        };


        /// <summary>
        /// The lookup ignores case. "CharactersWithSpaces" and "Paragraphs" map to DocProperty
        /// itself, which sends them to the dedicated count tags further down instead of recursing.
        /// </summary>
        static readonly Dictionary<string, FieldType> docPropertyCounterparts = new Dictionary<string, FieldType>(StringComparer.OrdinalIgnoreCase)
        {
            ["Author"] = FieldType.Author,
            ["CharactersWithSpaces"] = FieldType.DocProperty,
            ["Comments"] = FieldType.Comments,
            ["CreateTime"] = FieldType.CreateDate,
            ["Keywords"] = FieldType.Keywords,
            ["LastPrinted"] = FieldType.PrintDate,
            ["LastSavedBy"] = FieldType.LastSavedBy,
            ["LastSavedTime"] = FieldType.SaveDate,
            ["Pages"] = FieldType.NumPages,
            ["Paragraphs"] = FieldType.DocProperty,
            ["RevisionNumber"] = FieldType.RevNum,
            ["Subject"] = FieldType.Subject,
            ["Template"] = FieldType.Template,
            ["Title"] = FieldType.Title,
            ["TotalEditingTime"] = FieldType.EditTime,
            ["Words"] = FieldType.NumWords
        };

        /// <summary>
        /// startElementAction opens the element. With exactly one Run result, WriteSpan receives
        /// the opener and writer.EndElement as callbacks. With no result, several results, or a
        /// result that is not a Run, the result is not written and the element stays empty.
        /// </summary>
        private static void WriteField(OdtXmlTextWriter writer, OdtWriterContext context, Field field, Action startElementAction)
        {
            if (field.ResultInlines.Count == 1 && field.ResultInlines[0] is Run runResult)
            {
                InlineContentWriter.WriteSpan(writer, context, runResult, startElementAction, writer.EndElement);
            }
            else
            {
                startElementAction();
                writer.EndElement();
            }
        }

        private static void WriteField(OdtXmlTextWriter writer, OdtWriterContext context, Field field, FieldType fieldType)
        {
            // Inside a table of contents no field element is written, so only the cached result
            // text appears.
            if (context.InsideOfTOC)
            {
                InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
            }
            else if (basicFieldCounterparts.TryGetValue(fieldType, out string tag))
            {
                WriteField(writer, context, field, () => writer.StartElement(tag));
            }
            else if (dateFieldCounterparts.TryGetValue(fieldType, out tag))
            {
                // The data style name is looked up per field; a field with no entry in
                // FieldStyleNames passes the default value, which is null for a string.
                WriteField(writer, context, field, () => writer.StartElement(tag).WithAttribute("style:data-style-name", context.FieldStyleNames.GetValueOrDefault(field)));
            }
            else if (countFieldCounterparts.TryGetValue(fieldType, out tag))
            {
                // The format comes from the field's argument, converted with FromNumFormat.
                string styleNumFormat = field.GetFieldSwitches().GetFieldArgument().FromNumFormat();
                WriteField(writer, context, field, () => writer.StartElement(tag).WithAttribute("style:num-format", styleNumFormat));
            }
            else
            {
                switch (fieldType)
                {
                    case FieldType.DocProperty:
                        string key = field.GetFieldSwitches().GetFieldArgument();
                        // Example: DOCPROPERTY with argument "Title" resolves to FieldType.Title
                        // and recurses, which writes text:title.
                        if (docPropertyCounterparts.TryGetValue(key, out FieldType propType))
                        {
                            if (propType != FieldType.DocProperty)
                            {
                                WriteField(writer, context, field, propType);
                            }
                            else
                            {
                                tag = key switch
                                {
                                    "CharactersWithSpaces" => "text:character-count",
                                    "Paragraphs" => "text:paragraph-count",
                                    _ => default,
                                };

                                if (tag != null)
                                {
                                    Action action = () => writer.StartElement(tag);
                                    WriteField(writer, context, field, action);
                                }
                            }
                        }
                        else if (context.Document.DocumentProperties.Custom.ContainsKey(key))
                        {
                            // A key that is among the custom document properties becomes
                            // text:user-defined. Other keys fall through to plain result inlines.
                            WriteUserDefined(writer, context, field);
                        }
                        else
                        {
                            InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
                        }
                        break;

                    case FieldType.FileName:
                        // The \p switch selects a full-path display, matching ReadFileName in
                        // reverse. text:fixed is written as "false".
                        string display = field.GetFieldSwitches().HasFieldSwitchCharacter("p") ? "full" : "name-and-extension";
                        writer.StartElement("text:file-name").WithAttribute("text:fixed", "false").WithAttribute("text:display", display);
                        InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
                        writer.EndElement();
                        break;

                    case FieldType.MergeField:
                        string columnName = field.GetFieldSwitches().GetFieldArgument();
                        writer.StartElement("text:database-display").WithAttribute("text:column-name", columnName); ;
                        InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
                        writer.EndElement();
                        break;

                    case FieldType.PageRef:
                    case FieldType.Ref:
                        List<FieldSwitch> switches = field.GetFieldSwitches();
                        // The field's argument is the bookmark name.
                        string textRefName = switches.GetFieldArgument();
                        // A Ref writes "direction" when it has \p and "text" otherwise. A PageRef
                        // always writes "page", the inverse of the reader.
                        string textReferenceFormat = fieldType == FieldType.Ref ? (switches.HasFieldSwitchCharacter("p") ? "direction" : "text") : "page";
                        WriteField(writer, context, field, () => writer.StartElement("text:bookmark-ref").WithAttribute("text:ref-name", textRefName).WithAttribute("text:reference-format", textReferenceFormat));
                        break;

                    default:
                        InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
                        break;
                }
            }
        }

        private static void WriteUserDefined(OdtXmlTextWriter writer, OdtWriterContext context, Field field)
        {
            Run result;
            // WriteSpan needs a Run. When the result is not exactly one Run, a new empty Run is
            // used, so the element is written with no result text.
            if (field.ResultInlines.Count != 1 || !(field.ResultInlines[0] is Run result2))
            {
                result = new Run(context.Document);
            }
            else
            {
                result = result2;
            }

            // The property name is the argument of the first switch whose type is None.
            string textName = field.GetFieldSwitches().FirstOrDefault((x) => x.FieldSwitchType == FieldSwitchType.None).FieldArgument;
            InlineContentWriter.WriteSpan(writer, context, result, () => writer.StartElement("text:user-defined").WithAttribute("text:name", textName), () => writer.EndElement());
        }

        /// <summary>
        /// Public entry point. It starts dispatch from the field's own type; the private overload
        /// takes the type separately so that DocProperty fields can recurse with a resolved type.
        /// </summary>
        public static void WriteField(OdtXmlTextWriter writer, OdtWriterContext context, Field field)
        {
            WriteField(writer, context, field, field.FieldType);
        }
    }
}
