/*
 * Writes a form's field values to a stream in FDF or XFDF, as chosen by Create. The base class
 * decides which fields are exportable. The FDF exporter builds a catalog holding an FDF dictionary
 * whose Fields array mirrors the form's field tree. Each exportable terminal field gets a value
 * and each group a Kids array, and the finished catalog is handed to FdfFileWriteBuilder to write.
 */
namespace RalsaLin.Office.Pdf.Forms {
    using System;
    using System.IO;
    using System.Linq;


    using RalsaLin.Office.Pdf.Forms.IO;
    using RalsaLin.Office.Pdf.IO;
    using RalsaLin.Office.Pdf.Objects;





    internal abstract class PdfFormDataExporter {
        /// <summary>
        /// Written as the value of a check box or radio button whose value is null.
        /// </summary>
        internal const string OffValue = "Off";

        protected readonly PdfInteractiveForm form;
        protected readonly Stream stream;



        internal PdfFormDataExporter(PdfInteractiveForm form, Stream stream) {
            this.form = form;
            this.stream = stream;
            return; }

        /// <summary>
        /// Any format other than FDF or XFDF throws ArgumentException.
        /// </summary>
        internal static PdfFormDataExporter Create(
                PdfInteractiveForm form,
                Stream stream, PdfFormDataFormat format) {
            switch (format) {
            case PdfFormDataFormat.FDF:
                return new PdfFormDataFdfExporter(form, stream);
            case PdfFormDataFormat.XFDF:
                return new PdfFormDataXfdfExporter(form, stream);
            default:
                throw new ArgumentException(
                    "PDF interactive form can be exported to either FDF or XFDF file format.",
                    nameof(format)); } }



        public abstract void ExportData();




        /// <summary>
        /// Returns true when the object should be left out. A terminal field, or a group that acts
        /// as one, sets terminalField and is judged by its type and value. Any other group gives
        /// false with terminalField null, which tells the caller to export it as a group with kids.
        /// </summary>
        internal static bool IsNotExportableTerminalField(IPdfFieldObject fieldObject, out PdfField terminalField) {
            if (fieldObject.IsTerminal) {
                terminalField = (PdfField)fieldObject;
                return (IsNotExportableTerminalField(terminalField)); }
            var fieldGroup = (PdfFieldGroup)fieldObject;
            if (IsFieldGroupTerminal(fieldGroup)) {
                // For a group that acts as a terminal field, its first child stands for the whole
                // group.
                terminalField = (PdfField)fieldGroup.FieldObjects[0];
                return (IsNotExportableTerminalField(terminalField)); }
            terminalField = null;
            return false; }

        /// <summary>
        /// A group counts as one terminal field when it has at least two children, all terminal and
        /// all unnamed. A single-child group does not qualify and is exported as a group.
        /// </summary>
        private static bool IsFieldGroupTerminal(PdfFieldGroup fieldGroup) {
            var fieldObjects = fieldGroup.FieldObjects;
            if (fieldObjects.Count < 2)
                return false;
            foreach (var fieldObject in fieldObjects) {
                if (!fieldObject.IsTerminal)
                    return false;
                if (!String.IsNullOrEmpty(fieldObject.PartialName))
                    return false; }
            return true; }

        private static bool IsNotExportableTerminalField(PdfField terminalField) {
            // Toggle buttons are always exported; field types not listed here are never exported.
            switch (terminalField.FieldType) {
            case PdfFieldType.CheckBox:
            case PdfFieldType.RadioButton:
                return false;
            //  Exported if not null
            case PdfFieldType.Text:
            case PdfFieldType.Dropdown:
            case PdfFieldType.ListBox:
                return terminalField.Value == null;
            default:
                return true; } }
        }




    internal sealed class PdfFormDataFdfExporter : PdfFormDataExporter {
        internal PdfFormDataFdfExporter(PdfInteractiveForm form, Stream stream) : base(form, stream) {
            return; }

        public override void ExportData() {
            var builder = new FdfFileWriteBuilder(this.CreateCatalogDictionary(), this.stream);
            builder.Build();
            return; }

        private PdfDictionary CreateCatalogDictionary() {
            var dictionary = PdfDictionary.Create();
            dictionary.SetTypeValue(PdfObjectType.Catalog, optional: true, PdfObjectType.Catalog);
            // Keys come from the importer's entry infos, so exported files use the same entries
            // the importer reads.
            dictionary[PdfFormDataFdfImporter.Catalog_FDFEntryInfo] = this.CreateFDFDictionary();
            return dictionary; }

        private PdfDictionary CreateFDFDictionary() {
            var dictionary = PdfDictionary.Create();
            dictionary[PdfFormDataFdfImporter.FDF_FieldsEntryInfo] = CreateFieldsArray(this.form.FieldObjects);
            return dictionary; }

        private static PdfArray CreateFieldsArray(PdfFieldObjectCollection fieldObjects) {
            var array = PdfArray.Create();
            foreach (var fieldObject in fieldObjects) {
                var fieldDictionary = CreateFieldDictionary(fieldObject);
                if (fieldDictionary != null)
                    array.InsertValue(
                        array.Count, PdfFormDataFdfImporter.FieldArray_ItemInfo, fieldDictionary); }
            return array; }

        private static PdfDictionary CreateFieldDictionary(IPdfFieldObject fieldObject) {
            if (IsNotExportableTerminalField(fieldObject, out var terminalField))
                return null;
            var dictionary = PdfDictionary.Create();
            dictionary[PdfFormDataFdfImporter.Field_TEntryInfo] = PdfString.Create(fieldObject.PartialName);
            // terminalField is null only for plain groups, which are written with a nested Kids
            // array. Such a group still appears, with an empty Kids array, when none of its
            // children is exportable.
            if (terminalField != null)
                dictionary[PdfFormDataFdfImporter.Field_VEntryInfo] = CreateFieldValue(terminalField);
            else
                dictionary[PdfFormDataFdfImporter.Field_KidsEntryInfo] = CreateFieldsArray(((PdfFieldGroup)fieldObject).FieldObjects);
            return dictionary; }

        private static PdfBasicObject CreateFieldValue(PdfField field) {
            switch (field.FieldType) {
            case PdfFieldType.CheckBox:
            case PdfFieldType.RadioButton:
                return PdfString.Create(((PdfToggleButtonField)field).Value ?? OffValue);
            case PdfFieldType.Text:
                return PdfString.Create(((PdfTextField)field).Value);
            case PdfFieldType.ListBox:
                // A single selection becomes a string and a multiple selection an array of
                // strings; any other value gives null.
                switch (((PdfListBoxField)field).Value) {
                case string valueString:
                    return PdfString.Create(valueString);
                case string[] valueStrings:
                    return PdfArray.Create(valueStrings.Select(item => PdfString.Create(item))); }
                return null;
            case PdfFieldType.Dropdown:
                return PdfString.Create(((PdfDropdownField)field).Value);
            default:
                return null; } }
        }
    }
