/*
 * Base for form-data exporters. Create picks the FDF or XFDF subclass by format, and any other
 * value throws ArgumentException. Each subclass writes the form to the stream in ExportData.
 * Subclasses can call IsNotExportableTerminalField both to skip fields and to treat a group whose
 * children are all unnamed terminal fields as one field.
 */
using System;
using System.IO;

namespace RalsaLin.Pdf.Forms
{
    internal abstract class PdfFormDataExporter
    {
        /// <summary>
        /// This value is written for a checkbox or radio button that has no value.
        /// </summary>
        internal const string OffValue = "Off";

        protected readonly PdfInteractiveForm form;
        protected readonly Stream stream;

        internal PdfFormDataExporter(PdfInteractiveForm form, Stream stream)
        {
            this.form = form;
            this.stream = stream;
        }

        public abstract void ExportData();

        internal static PdfFormDataExporter Create(PdfInteractiveForm form, Stream stream, PdfFormDataFormat format)
        {
            switch (format)
            {
                case PdfFormDataFormat.FDF:
                    return new PdfFormDataFdfExporter(form, stream);
                case PdfFormDataFormat.XFDF:
                    return new PdfFormDataXfdfExporter(form, stream);
                default:
                    throw new ArgumentException("PDF interactive form can be exported to either FDF or XFDF file format.", nameof(format));
            }
        }

        /// <summary>
        /// There are three cases. A terminal field is checked itself. A group collapsed by
        /// IsFieldGroupTerminal is checked through its first child, which comes back in
        /// terminalField so the caller writes a value instead of kids. Any other group returns
        /// false with a null field, so the caller recurses.
        /// </summary>
        internal static bool IsNotExportableTerminalField(IPdfFieldObject fieldObject, out PdfField? terminalField)
        {
            if (fieldObject.IsTerminal)
            {
                terminalField = (PdfField) fieldObject;
                return IsNotExportableTerminalField(terminalField);
            }

            var fieldGroup = (PdfFieldGroup) fieldObject;
            if (IsFieldGroupTerminal(fieldGroup))
            {
                // The first child alone decides exportability and supplies the value.
                terminalField = (PdfField) fieldGroup.FieldObjects[0];
                return IsNotExportableTerminalField(terminalField);
            }

            terminalField = null;
            return false;
        }

        private static bool IsFieldGroupTerminal(PdfFieldGroup fieldGroup)
        {
            PdfFieldObjectCollection fieldObjects = fieldGroup.FieldObjects;
            // At least one child is required, so an empty group is treated as a plain group.
            if (fieldObjects.Count < 1)
            {
                return false;
            }

            foreach (var o in fieldObjects)
            {
                if (!o.IsTerminal)
                {
                    return false;
                }

                // A named child is a separate field, so the group is kept as a group.
                if (!String.IsNullOrEmpty(o.PartialName))
                {
                    return false;
                }
            }

            return true;
        }

        private static bool IsNotExportableTerminalField(PdfField terminalField)
        {
            // Checkboxes and radio buttons are always exported. Text, list box and dropdown fields
            // are exported only with a non-null Value. Any other field type is never exported.
            switch (terminalField.FieldType)
            {
                case PdfFieldType.CheckBox:
                case PdfFieldType.RadioButton:
                    return false;

                case PdfFieldType.Text:
                case PdfFieldType.ListBox:
                case PdfFieldType.Dropdown:
                    return terminalField.Value == null;

                default:
                    return true;
            }
        }
    }
}
