/*
 * Reads an XFDF document from the stream and applies its field values to the matching fields of
 * the form. Only field elements inside a fields element under the root are visited. Each one joins
 * its name attribute to its parent's with a dot, recurses into child field elements and collects
 * its value elements. An element with no child field counts as terminal and, if the form has a
 * field of that full name, receives the collected values converted by field type.
 */
using RalsaLin.Office.Xml;
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfFormDataXfdfImporter : PdfFormDataImporter
    {
        internal PdfFormDataXfdfImporter(
            PdfInteractiveForm form, System.IO.Stream stream) : base(form, stream)
        {
        }

        public override void ImportData()
        {
            // Read receives the root node that XNode.Read parses from the stream.
            XNode.Read(stream, Read);
        }

        private void Read(XNode root)
        {
            ReadXfdf(root);
        }

        private void ReadXfdf(XNode xfdf)
        {
            foreach (XNode child in xfdf)
            {
                if (child.Name.Value == "fields")
                {
                    ReadFields(child);
                }
            }
        }

        private void ReadFields(XNode fields)
        {
            foreach (XNode field in fields)
            {
                if (field.Name.Value == "field")
                {
                    ReadField(field, null);
                }
            }
        }

        private void ReadField(XNode field, string parentFullName)
        {
            string partialName = field["name"];
            string fullName =
                parentFullName != null ?
                $"{parentFullName}.{partialName}" : partialName;

            // Values are kept in document order, and single-value fields use only the first one,
            // ignoring any later ones.
            List<string> values = new List<string>();
            bool isTerminalField = true;
            foreach (XNode child in field)
            {
                switch (child.Name.Value)
                {
                    case "field":
                        // Any child field makes this element a group, so its own value elements,
                        // if present, are not applied.
                        if (isTerminalField)
                        {
                            isTerminalField = false;
                        }
                        ReadField(child, fullName);
                        break;

                    case "value":
                        values.Add(child.GetContent<string>());
                        break;
                }
            }

            if (isTerminalField)
            {
                PdfField terminalField = form.Fields[fullName];
                if (terminalField != null)
                {
                    ReadFieldValue(terminalField, values);
                }
            }
        }

        private static void ReadFieldValue(
            PdfField field, List<string> values)
        {
            switch (field.FieldType)
            {
                case PdfFieldType.CheckBox:
                case PdfFieldType.RadioButton:
                    // A missing value or "Off" leaves a toggle button at null, the same off state
                    // that the exporter writes out as Off.
                    string s = values.Count > 0 ? values[0] : null;
                    ((PdfToggleButtonField)field).Value =
                        !string.Equals(s, OffValue) ? s : null;
                    return;

                case PdfFieldType.Text:
                    ((PdfTextField)field).Value = values.Count > 0 ? values[0] : null;
                    return;

                case PdfFieldType.ListBox:
                    // The value count decides the list box shape: none clears it, one gives a
                    // string, and two or more give a string array, matching what the exporter
                    // writes.
                    switch (values.Count)
                    {
                        case 0:
                            ((PdfListBoxField)field).Value = null;
                            return;

                        case 1:
                            ((PdfListBoxField)field).Value = values[0];
                            return;

                        default:
                            ((PdfListBoxField)field).Value = values.ToArray();
                            return;
                    }

                case PdfFieldType.Dropdown:
                    ((PdfDropdownField)field).Value =
                        values.Count > 0 ? values[0] : null;
                    return;
            }
        }
    }
}
