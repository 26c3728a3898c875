/*
 * Writes the form's fields to a stream as an XFDF document: an xfdf root holding a fields element,
 * with one field element per field object, nested the same way as the form's groups. Groups
 * recurse into their children, terminal fields write one or more value elements, and fields judged
 * not exportable are left out. The stream stays open after writing.
 */
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfFormDataXfdfExporter : PdfFormDataExporter
    {
        internal PdfFormDataXfdfExporter(
            PdfInteractiveForm form, System.IO.Stream stream) : base(form, stream)
        {
        }

        public override void ExportData()
        {
            // With CloseOutput set to false, disposing the writers flushes the XML but leaves the
            // caller's stream open for further use.
            using (XWriter writer = XWriter.Create(
                System.Xml.XmlWriter.Create(
                    stream,
                    new System.Xml.XmlWriterSettings() { CloseOutput = false })))
            {
                writer.WriteStartDocument("1.0", "UTF-8", null);
                Write(writer);
            }
        }

        private void Write(XWriter writer)
        {
            WriteXfdf(writer);
        }

        private void WriteXfdf(XWriter writer)
        {
            using (writer.WriteElement("xfdf", "http://ns.adobe.com/xfdf/"))
            {
                // xml:space="preserve" asks XML readers to keep whitespace inside elements as
                // written, such as leading spaces in a text value.
                writer.WriteAttribute<string>("xml", "space", null, "preserve");
                WriteFields(writer);
            }
        }

        private void WriteFields(XWriter writer)
        {
            using (writer.WriteElement("fields", null))
            {
                WriteFieldObjects(writer, form.FieldObjects);
            }
        }

        private static void WriteFieldObjects(
            XWriter writer,
            PdfFieldObjectCollection fieldObjects)
        {
            foreach (IPdfFieldObject fieldObject in fieldObjects)
            {
                WriteFieldObject(writer, fieldObject);
            }
        }

        private static void WriteFieldObject(
            XWriter writer, IPdfFieldObject fieldObject)
        {
            // When the object is kept and the out value is null, it is treated as a group and cast
            // to PdfFieldGroup below.
            if (IsNotExportableTerminalField(fieldObject, out PdfField terminalField))
            {
                return;
            }

            using (writer.WriteElement("field", null))
            {
                // Only the partial name is written; the full dotted name is carried by the
                // nesting, and the XFDF importer rebuilds it by joining parent names.
                writer.WriteAttribute("name", fieldObject.PartialName);
                if (terminalField != null)
                {
                    WriteFieldValue(writer, terminalField);
                }
                else
                {
                    WriteFieldObjects(writer, ((PdfFieldGroup)fieldObject).FieldObjects);
                }
            }
        }

        private static void WriteFieldValue(XWriter writer, PdfField field)
        {
            switch (field.FieldType)
            {
                case PdfFieldType.CheckBox:
                case PdfFieldType.RadioButton:
                    // A null toggle value means off, so it is written as the Off string, which the
                    // importers map back to null.
                    WriteStringValue(
                        writer,
                        ((PdfToggleButtonField)field).Value ?? OffValue);
                    return;

                case PdfFieldType.Text:
                    WriteStringValue(writer, ((PdfTextField)field).Value);
                    return;

                case PdfFieldType.ListBox:
                    // One selection writes one value element, and a multi-selection writes one per
                    // item, so {"a","b"} gives two elements; a null selection writes none.
                    switch (((PdfListBoxField)field).Value)
                    {
                        case string s:
                            WriteStringValue(writer, s);
                            return;

                        case string[] array:
                            foreach (string s1 in array)
                            {
                                WriteStringValue(writer, s1);
                            }
                            return;
                    }
                    return;

                case PdfFieldType.Dropdown:
                    WriteStringValue(writer, ((PdfDropdownField)field).Value);
                    return;
            }
        }

        private static void WriteStringValue(XWriter writer, string value)
        {
            writer.WriteElementContent("value", value);
        }
    }
}
