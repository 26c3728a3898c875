/*
 * Reads XFDF XML from the stream and assigns the values to fields of the form. Only the fields
 * child of the root, and the field elements within it, are read; other elements are ignored.
 * ReadField builds a dotted full name from the name attributes of nested field elements and
 * collects its value elements in document order. Only an element with no child field counts as
 * terminal, and its values are applied to the matching form field. Values are converted by field
 * type in the same way as in the FDF importer.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Xml;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfFormDataXfdfImporter : PdfFormDataImporter
    {
        internal PdfFormDataXfdfImporter(PdfInteractiveForm form, System.IO.Stream stream) : base(form, stream)
        {
        }

        public override void ImportData()
        {
            // Read is passed as the callback that receives the root node of the parsed document.
            XNode.Read(stream, Read);
        }

        private void Read(XNode root)
        {
            ReadXfdf(root);
        }

        private void ReadXfdf(XNode xfdf)
        {
            foreach (var node in xfdf)
            {
                switch (node.Name.Value)
                {
                    case "fields":
                        ReadFields(node);
                        break;
                }
            }
        }

        private void ReadFields(XNode fields)
        {
            foreach (var node in fields)
            {
                switch (node.Name.Value)
                {
                    case "field":
                        ReadField(node, null);
                        break;
                }
            }
        }

        private void ReadField(XNode field, string parentFullName)
        {
            var name = field["name"];
            // Example: <field name="a"><field name="b"> gives "a" for the outer element and "a.b"
            // for the inner one.
            var fullName = parentFullName != null ? $"{parentFullName}.{name}" : name;
            var values = new List<string>();

            // A single nested field element turns this element into a group. Any value elements it
            // holds are still collected, but they are never applied.
            var terminal = true;
            foreach (var node in field)
            {
                switch (node.Name.Value)
                {
                    case "field":
                        if (terminal)
                        {
                            terminal = false;
                        }

                        ReadField(node, fullName);

                        break;
                    case "value":
                        values.Add(node.GetContent<string>());
                        break;
                }
            }

            if (terminal)
            {
                // The lookup uses the rebuilt full name; a null result means the XFDF entry is
                // ignored.
                var pdfField = form.Fields[fullName];

                if (pdfField != null)
                {
                    ReadFieldValue(pdfField, values);
                }
            }
        }

        private static void ReadFieldValue(PdfField field, List<string> values)
        {
            switch (field.FieldType)
            {
                case PdfFieldType.CheckBox:
                case PdfFieldType.RadioButton:
                    // Only the first value counts. Both "Off" and no value at all become null.
                    var value = values.Count > 0 ? values[0] : null;
                    ((PdfToggleButtonField)field).Value = !string.Equals(value, OffValue) ? value : null;
                    break;
                case PdfFieldType.Text:
                    ((PdfTextField)field).Value = values.Count > 0 ? values[0] : null;
                    break;
                case PdfFieldType.ListBox:
                    // Zero values clear the selection, one value is stored as a plain string, and
                    // two or more as a string array. These are the same shapes the exporter writes
                    // back out.
                    switch (values.Count)
                    {
                        case 0:
                            ((PdfListBoxField)field).Value = null;
                            break;
                        case 1:
                            ((PdfListBoxField)field).Value = values[0];
                            break;
                        default:
                            ((PdfListBoxField)field).Value = values.ToArray();
                            break;
                    }

                    break;
                case PdfFieldType.Dropdown:
                    ((PdfDropdownField)field).Value = values.Count > 0 ? values[0] : null;
                    break;
            }
        }
    }
}
