/*
 * Reads an FDF stream and copies the values it carries into the matching fields of an existing
 * interactive form. ImportData parses the stream, then walks from the last trailer's Root to the
 * FDF dictionary, its Fields array and down through nested Kids arrays. At each level it joins the
 * T string into a dotted full name. Only entries without Kids are looked up in the form, and each
 * field found takes its V value converted by field type, while names the form lacks are ignored.
 * The static entry descriptions give the keys and expected value types these lookups use.
 */
using RalsaLin.Office.Pdf.Forms.IO;
using RalsaLin.Office.Pdf.Objects;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfFormDataFdfImporter : PdfFormDataImporter
    {
        internal PdfFormDataFdfImporter(
            PdfInteractiveForm form, Stream stream) : base(form, stream)
        {
        }

        public override void ImportData()
        {
            // The reader has to be built before File is read, and only the last section's trailer
            // is used to find the catalog.
            FdfFileReadBuilder builder = new FdfFileReadBuilder(stream);
            builder.Build();
            ReadCatalogDictionary(builder.File.LastSection.Trailer.Root);
        }

        private void ReadCatalogDictionary(PdfDictionary dictionary)
        {
            ReadFDFDictionary(
                dictionary.GetValue<PdfDictionary>(Catalog_FDFEntryInfo));
        }

        private void ReadFDFDictionary(PdfDictionary dictionary)
        {
            ReadFieldsArray(
                dictionary.GetValue<PdfArray>(FDF_FieldsEntryInfo), null);
        }

        private void ReadFieldsArray(
            PdfArray array,
            string parentFullName)
        {
            // A missing Fields or Kids array arrives here as null, and the null-conditional count
            // turns that into zero iterations instead of an exception.
            for (int i = 0; i < (array?.Count ?? 0); i++)
            {
                ReadFieldDictionary(
                    array.GetValue<PdfDictionary>(i, FieldArray_ItemInfo),
                    parentFullName);
            }
        }

        private void ReadFieldDictionary(
            PdfDictionary dictionary,
            string parentFullName)
        {
            string partialName = ((PdfString)dictionary[Field_TEntryInfo])?.ToString();
            // Names nest with dots, so a T of "city" under a parent named "address" gives
            // "address.city"; at the top level parentFullName is null and the partial name stands
            // alone.
            string fullName =
                parentFullName != null ?
                $"{parentFullName}.{partialName}" : partialName;

            // An entry with Kids is handled only as a group: any V of its own is not applied, and
            // its children inherit its full name as their prefix.
            PdfArray kids = dictionary.GetValue<PdfArray>(Field_KidsEntryInfo);
            if (kids != null)
            {
                ReadFieldsArray(kids, fullName);
                return;
            }

            // The form is searched by full name; when it yields null, the FDF entry has no
            // counterpart and is skipped without error.
            PdfField field = form.Fields[fullName];
            if (field != null)
            {
                ReadFieldValue(field, dictionary[Field_VEntryInfo]);
            }
        }

        private static void ReadFieldValue(
            PdfField field,
            PdfBasicObject value)
        {
            switch (field.FieldType)
            {
                case PdfFieldType.CheckBox:
                case PdfFieldType.RadioButton:
                    // Toggle buttons hold their off state as null, so both an "Off" string and a
                    // missing V clear the field, while any other state name is stored as given.
                    string s = ((PdfString)value)?.ToString();
                    ((PdfToggleButtonField)field).Value =
                        !string.Equals(s, OffValue) ? s : null;
                    return;

                case PdfFieldType.Text:
                    ((PdfTextField)field).Value = ((PdfString)value)?.ToString();
                    return;

                case PdfFieldType.ListBox:
                    // A list box V may be a single string or an array for a multi-selection, where
                    // each item is cast to PdfString; any other value, including none, clears the
                    // selection.
                    switch (value)
                    {
                        case PdfString s1:
                            ((PdfListBoxField)field).Value = s1.ToString();
                            return;

                        case PdfArray array:
                            ((PdfListBoxField)field).Value =
                                array.Select(item => ((PdfString)item).ToString()).ToArray();
                            return;

                        default:
                            ((PdfListBoxField)field).Value = null;
                            return;
                    }

                case PdfFieldType.Dropdown:
                    ((PdfDropdownField)field).Value = ((PdfString)value)?.ToString();
                    return;
            }
        }

        /// <summary>
        /// These entry descriptions are handed to GetValue and the indexer, giving the key name,
        /// the expected value type and whether the entry is required.
        /// </summary>
        internal static readonly PdfDictionaryEntryInfo Catalog_FDFEntryInfo =
            new PdfDictionaryEntryInfo(
                "FDF", PdfValueTypes.Dictionary,
                541, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        internal static readonly PdfDictionaryEntryInfo FDF_FieldsEntryInfo =
            new PdfDictionaryEntryInfo(
                "Fields", PdfValueTypes.Array,
                542, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        internal static readonly PdfDictionaryEntryInfo Field_KidsEntryInfo =
            new PdfDictionaryEntryInfo(
                "Kids", PdfValueTypes.Array,
                544, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        internal static readonly PdfDictionaryEntryInfo Field_TEntryInfo =
            new PdfDictionaryEntryInfo(
                "T", PdfValueTypes.String,
                544, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        internal static readonly PdfDictionaryEntryInfo Field_VEntryInfo =
            new PdfDictionaryEntryInfo(
                "V", PdfValueTypes.Various,
                544, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        internal static readonly PdfArrayItemInfo FieldArray_ItemInfo =
            new PdfArrayItemInfo(
                PdfValueTypes.Dictionary, 440, PdfValueOptions.Required);
    }
}
