/*
 * Writes the form's field tree to the stream as XFDF XML. ExportData wraps the stream in an
 * XmlWriter that leaves it open, then writes the declaration, an xfdf root element and a fields
 * element. Field objects are written recursively: a group becomes a field element that wraps its
 * children, and a terminal field gets one or more value elements. Each element carries only its
 * partial name, so the nesting encodes the dotted full name that the XFDF importer rebuilds.
 * Terminal fields that are judged not exportable are left out entirely.
 */
using System.IO;
using System.Xml;
using RalsaLin.Xml;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfFormDataXfdfExporter : PdfFormDataExporter
    {
        internal PdfFormDataXfdfExporter(PdfInteractiveForm form, Stream stream) : base(form, stream)
        {
        }

        public override void ExportData()
        {
            // CloseOutput = false keeps the caller's stream open after the writer is disposed, so
            // the caller can still use or close it.
            using (var writer = XWriter.Create(XmlWriter.Create(stream, new XmlWriterSettings { CloseOutput = false })))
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
                // xml:space="preserve" asks XML readers to keep whitespace in values, such as
                // multi-line text, as written.
                writer.WriteAttribute("xml", "space", null, "preserve");
                WriteFields(writer);
            }
        }

        private void WriteFields(XWriter writer)
        {
            using (writer.WriteElement("fields"))
                WriteFieldObjects(writer, form.FieldObjects);
        }

        private static void WriteFieldObjects(XWriter writer, PdfFieldObjectCollection fieldObjects)
        {
            foreach (var fieldObject in fieldObjects)
                WriteFieldObject(writer, fieldObject);
        }

        private static void WriteFieldObject(XWriter writer, IPdfFieldObject fieldObject)
        {
            // The check hands back the cast field. When the field is null the object is treated as
            // a PdfFieldGroup below.
            if (IsNotExportableTerminalField(fieldObject, out PdfField field))
                return;

            using (writer.WriteElement("field"))
            {
                writer.WriteAttribute("name", fieldObject.PartialName);

                if (field != null)
                    WriteFieldValue(writer, field);
                else
                    WriteFieldObjects(writer, ((PdfFieldGroup)fieldObject).FieldObjects);
            }
        }

        private static void WriteFieldValue(XWriter writer, PdfField field)
        {
            switch (field.FieldType)
            {
                case PdfFieldType.CheckBox:
                case PdfFieldType.RadioButton:
                    // A null toggle value is written as "Off", which the importers turn back into
                    // null, so the unchecked state survives a round trip.
                    WriteStringValue(writer, ((PdfToggleButtonField)field).Value ?? OffValue);
                    break;
                case PdfFieldType.Text:
                    WriteStringValue(writer, ((PdfTextField)field).Value);
                    break;
                case PdfFieldType.ListBox:
                    // One selection is written as one value element and several as one element per
                    // item. A null value writes no value element, which leaves an empty field
                    // element.
                    switch (((PdfListBoxField)field).Value)
                    {
                        case string value:
                            WriteStringValue(writer, value);
                            break;
                        case string[] values:
                            foreach (var value in values)
                                WriteStringValue(writer, value);
                            break;
                    }

                    break;
                case PdfFieldType.Dropdown:
                    WriteStringValue(writer, ((PdfDropdownField)field).Value);
                    break;
            }
        }

        private static void WriteStringValue(XWriter writer, string value)
        {
            writer.WriteElementContent("value", value);
        }
    }
}
