/*
 * Builds an FDF document from the form: a catalog dictionary whose FDF entry holds a Fields array
 * mirroring the form's field tree. FdfFileWriteBuilder then writes it to the stream. The entry
 * descriptions come from PdfFormDataFdfImporter, so import and export share the same keys. Each
 * field object becomes a dictionary with its partial name as T and either a V value or a nested
 * Kids array; fields that cannot be exported are left out.
 */
using System.IO;
using System.Linq;
using RalsaLin.Pdf.Forms.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfFormDataFdfExporter : PdfFormDataExporter
    {
        internal PdfFormDataFdfExporter(PdfInteractiveForm form, Stream stream) : base(form, stream)
        {
        }

        public override void ExportData()
        {
            var writeBuilder = new FdfFileWriteBuilder(CreateCatalogDictionary(), stream);
            writeBuilder.Build();
        }

        private PdfDictionary CreateCatalogDictionary()
        {
            var catalogDict = PdfDictionary.Create();
            // The catalog's Type is set to Catalog, matching what an FDF catalog dictionary
            // carries.
            catalogDict.SetTypeValue(PdfObjectType.Catalog, true, PdfObjectType.Catalog);
            catalogDict[PdfFormDataFdfImporter.Catalog_FDFEntryInfo] = CreateFDFDictionary();
            return catalogDict;
        }

        private PdfDictionary CreateFDFDictionary()
        {
            var fdfDict = PdfDictionary.Create();
            fdfDict[PdfFormDataFdfImporter.FDF_FieldsEntryInfo] = CreateFieldsArray(form.FieldObjects);
            return fdfDict;
        }

        /// <summary>
        /// This always returns an array, which is empty when every child is skipped, so an exported
        /// group can end up with an empty Kids array.
        /// </summary>
        private static PdfArray? CreateFieldsArray(PdfFieldObjectCollection fieldObjects)
        {
            var fieldsArr = PdfArray.Create();
            foreach (var fieldObject in fieldObjects)
            {
                var fieldDict = CreateFieldDictionary(fieldObject);
                if (fieldDict != null)
                {
                    // Inserting at Count appends, which preserves the source field order.
                    fieldsArr.InsertValue(fieldsArr.Count, PdfFormDataFdfImporter.FieldArray_ItemInfo, fieldDict);
                }
            }

            return fieldsArr;
        }

        private static PdfDictionary? CreateFieldDictionary(IPdfFieldObject fieldObject)
        {
            // terminalField is null for a plain group, and otherwise holds the field itself or a
            // collapsed group's first child.
            if (IsNotExportableTerminalField(fieldObject, out PdfField? terminalField))
            {
                return null;
            }

            var fieldDict = PdfDictionary.Create();
            // T comes from the object's own name. For a collapsed group that is the group's name,
            // while V comes from its child.
            fieldDict[PdfFormDataFdfImporter.Field_TEntryInfo] = PdfString.Create(fieldObject.PartialName);
            if (terminalField != null)
            {
                fieldDict[PdfFormDataFdfImporter.Field_VEntryInfo] = CreateFieldValue(terminalField);
            }
            else
            {
                fieldDict[PdfFormDataFdfImporter.Field_KidsEntryInfo] = CreateFieldsArray(((PdfFieldGroup) fieldObject).FieldObjects);
            }

            return fieldDict;
        }

        private static PdfBasicObject? CreateFieldValue(PdfField field)
        {
            switch (field.FieldType)
            {
                case PdfFieldType.CheckBox:
                case PdfFieldType.RadioButton:
                    // A toggle button with no value is written as the "Off" state.
                    return PdfString.Create(((PdfToggleButtonField) field).Value ?? OffValue);

                case PdfFieldType.Text:
                    return PdfString.Create(((PdfTextField) field).Value);

                case PdfFieldType.ListBox:
                    switch (((PdfListBoxField) field).Value)
                    {
                        case string s:
                            return PdfString.Create(s);

                        // A multi-selection becomes an array of strings; any other value shape
                        // yields null.
                        case string[] strings:
                            return PdfArray.Create(strings.Select(item => PdfString.Create(item)));

                        default:
                            return null;
                    }

                case PdfFieldType.Dropdown:
                    return PdfString.Create(((PdfDropdownField) field).Value);

                // Other types get null, although IsNotExportableTerminalField already filters them
                // out before this point.
                default:
                    return null;
            }
        }
    }
}
