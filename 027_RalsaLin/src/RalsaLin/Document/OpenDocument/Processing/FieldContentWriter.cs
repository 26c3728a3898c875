/*
 * Writes Field objects back as ODF text field elements, reversing the mapping FieldContentReader
 * applies. Three tables map field types to element tags, grouped by how their attributes are
 * built: none, a date data style, or a number format. A fourth table maps DOCPROPERTY names,
 * ignoring case, to the field type that has its own ODF element. The public WriteField passes the
 * field's own type to the private overload, which may call itself with a resolved type. Fields
 * without an ODF counterpart are written as their result inlines only.
 */
using RalsaLin.Document.Fields;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class FieldContentWriter
    {
        private static readonly Dictionary<FieldType, string> basicFieldCounterparts = new Dictionary<FieldType, string>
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

        private static readonly Dictionary<FieldType, string> countFieldCounterparts = new Dictionary<FieldType, string>
        {
            [FieldType.NumWords] = "text:word-count",
            [FieldType.Page] = "text:page-number",
            [FieldType.NumPages] = "text:page-count"
        };

        private static readonly Dictionary<FieldType, string> dateFieldCounterparts = new Dictionary<FieldType, string>
        {
            [FieldType.CreateDate] = "text:creation-date",
            [FieldType.Date] = "text:date",
            [FieldType.MergeRec] = "text:database-row-number",
            [FieldType.Next] = "text:database-next",
            [FieldType.PrintDate] = "text:print-date",
            [FieldType.SaveDate] = "text:modification-date"
        };

        /// <summary>
        /// Keys are compared ignoring case, so DOCPROPERTY arguments title and Title both resolve
        /// to FieldType.Title. CharactersWithSpaces and Paragraphs map to DocProperty itself and
        /// are handled by name further down.
        /// </summary>
        private static readonly Dictionary<string, FieldType> docPropertyCounterparts = new Dictionary<string, FieldType>(StringComparer.OrdinalIgnoreCase)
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
        /// A result made of exactly one Run is passed to WriteSpan together with the start action
        /// and EndElement, which open and close the field element. Any other result, including none
        /// or several inlines, gives an empty field element, and the result inlines are not
        /// written.
        /// </summary>
        private static void WriteField(OdtXmlTextWriter writer, OdtWriterContext context, Field field, Action startElementAction)
        {
            if (field.ResultInlines.Count == 1 && field.ResultInlines[0] is Run run)
            {
                InlineContentWriter.WriteSpan(writer, context, run, startElementAction, writer.EndElement);
            }
            else
            {
                startElementAction();
                writer.EndElement();
            }
        }

        private static void WriteField(OdtXmlTextWriter writer, OdtWriterContext context, Field field, FieldType fieldType)
        {
            // Inside a table of contents no field element is written, only the result inlines.
            if (context.InsideOfTOC)
            {
                InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
            }
            else if (basicFieldCounterparts.TryGetValue(fieldType, out var tag))
            {
                WriteField(writer, context, field, () => writer.StartElement(tag));
            }
            else if (dateFieldCounterparts.TryGetValue(fieldType, out tag))
            {
                // GetValueOrDefault gives null when no data style name was registered for this
                // field in FieldStyleNames.
                WriteField(writer, context, field, () => writer.StartElement(tag).WithAttribute("style:data-style-name", context.FieldStyleNames.GetValueOrDefault(field)));
            }
            else if (countFieldCounterparts.TryGetValue(fieldType, out tag))
            {
                // The switch argument is translated by FromNumFormat, the counterpart of the
                // reader's ToNumFormat.
                string styleNumFormat = field.GetFieldSwitches().GetFieldArgument().FromNumFormat();

                WriteField(writer, context, field, () => writer.StartElement(tag).WithAttribute("style:num-format", styleNumFormat));
            }
            else
            {
                switch (fieldType)
                {
                    case FieldType.DocProperty:
                        string docPropertyType = field.GetFieldSwitches().GetFieldArgument();

                        // A name missing from the table is treated as a custom property if the
                        // document defines one with that name, and otherwise falls back to plain
                        // result text.
                        if (!docPropertyCounterparts.TryGetValue(docPropertyType, out var counterpart))
                        {
                            if (context.Document.DocumentProperties.Custom.ContainsKey(docPropertyType))
                            {
                                WriteUserDefined(writer, context, field);
                            }
                            else
                            {
                                InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
                            }
                        }
                        else if (counterpart != FieldType.DocProperty)
                        {
                            // Recursing with the mapped type writes the dedicated element; for
                            // example, DOCPROPERTY Pages becomes NumPages and is written as
                            // text:page-count.
                            WriteField(writer, context, field, counterpart);
                        }
                        else
                        {
                            tag = docPropertyType switch
                            {
                                _ when string.Equals(docPropertyType, "CharactersWithSpaces", StringComparison.OrdinalIgnoreCase) => "text:character-count",
                                _ when string.Equals(docPropertyType, "Paragraphs", StringComparison.OrdinalIgnoreCase) => "text:paragraph-count",
                                _ => null,
                            };

                            if (tag != null)
                            {
                                WriteField(writer, context, field, () => writer.StartElement(tag));
                            }
                        }
                        break;

                    case FieldType.FileName:
                        // Unlike the branches that use the private WriteField helper, file name
                        // and merge fields write all result inlines inside the element, however
                        // many there are.
                        var fileNameAttribute = field.GetFieldSwitches().HasFieldSwitchCharacter("p") ? "full" : "name-and-extension";

                        writer.StartElement("text:file-name")
                            .WithAttribute("text:fixed", "false")
                            .WithAttribute("text:display", fileNameAttribute);
                        InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
                        writer.EndElement();
                        break;

                    case FieldType.MergeField:
                        var columnName = field.GetFieldSwitches().GetFieldArgument();

                        writer.StartElement("text:database-display")
                            .WithAttribute("text:column-name", columnName);
                        InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
                        writer.EndElement();
                        break;

                    case FieldType.PageRef:
                    case FieldType.Ref:
                        var fieldSwitches = field.GetFieldSwitches();
                        // The field argument becomes text:ref-name, the bookmark name the reader
                        // turns back into the instruction.
                        var textRefName = fieldSwitches.GetFieldArgument();
                        // Ref writes "direction" with \p and "text" otherwise; PageRef always
                        // writes "page", the inverse of the reader.
                        var textReferenceFormat = fieldType == FieldType.Ref ?
                            (fieldSwitches.HasFieldSwitchCharacter("p") ? "direction" : "text") :
                            "page";

                        WriteField(writer, context, field, () =>
                            writer.StartElement("text:bookmark-ref")
                                .WithAttribute("text:ref-name", textRefName)
                                .WithAttribute("text:reference-format", textReferenceFormat));
                        break;

                    default:
                        InlineContentWriter.WriteInlines(writer, context, field.ResultInlines);
                        break;
                }
            }
        }

        /// <summary>
        /// Reuses the field's single result Run so its formatting goes through WriteSpan; any other
        /// result is replaced by a new Run of the document.
        /// </summary>
        private static void WriteUserDefined(OdtXmlTextWriter writer, OdtWriterContext context, Field field)
        {
            Run run;

            if (field.ResultInlines.Count == 1 && field.ResultInlines[0] is Run r)
            {
                run = r;
            }
            else
            {
                run = new Run(context.Document);
            }

            // The property name is taken from the argument of the first switch whose type is None.
            string textName = field.GetFieldSwitches().FirstOrDefault(x => x.FieldSwitchType == FieldSwitchType.None).FieldArgument;

            InlineContentWriter.WriteSpan(writer, context, run,
                () => writer.StartElement("text:user-defined")
                    .WithAttribute("text:name", textName),
                () => writer.EndElement());
        }

        /// <summary>
        /// Entry point for writing any field; the field's own FieldType is where the dispatch
        /// starts.
        /// </summary>
        public static void WriteField(OdtXmlTextWriter writer, OdtWriterContext context, Field field)
        {
            WriteField(writer, context, field, field.FieldType);
        }
    }
}
