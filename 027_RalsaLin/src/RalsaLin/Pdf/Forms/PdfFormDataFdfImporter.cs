/*
 * Imports field values from an FDF stream into an interactive form. ImportData parses the stream
 * with FdfFileReadBuilder and takes the Root of the last section's trailer. It then follows that
 * root's FDF dictionary into its Fields array. Each field dictionary that has Kids only adds its T
 * name to a dotted prefix and recurses into the kids. A dictionary without Kids is a leaf: its
 * full name is looked up in form.Fields and its V entry is converted according to the field's
 * type. Leaves whose lookup yields null are skipped.
 */
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Pdf.Forms.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfFormDataFdfImporter : PdfFormDataImporter
    {
        internal PdfFormDataFdfImporter(PdfInteractiveForm form, Stream stream) : base(form, stream)
        {
        }

        public override void ImportData()
        {
            var builder = new FdfFileReadBuilder(stream);
            builder.Build();
            // Reading the Root from the last section means that, after incremental updates, the
            // catalog of the newest section is the one used.
            ReadCatalogDictionary(builder.File.LastSection.Trailer.Root);
        }

        private void ReadCatalogDictionary(PdfDictionary dictionary)
        {
            ReadFDFDictionary(dictionary.GetValue<PdfDictionary>(Catalog_FDFEntryInfo));
        }

        private void ReadFDFDictionary(PdfDictionary dictionary)
        {
            ReadFieldsArray(dictionary.GetValue<PdfArray>(FDF_FieldsEntryInfo), null);
        }

        /// <summary>
        /// A null array, meaning the Fields or Kids entry is absent, imports nothing. A null
        /// parentFullName marks the top level, where names get no prefix.
        /// </summary>
        private void ReadFieldsArray(PdfArray array, string parentFullName)
        {
            if (array == null)
                return;

            for (var i = 0; i < array.Count; i++)
                ReadFieldDictionary(array.GetValue<PdfDictionary>(i, FieldArray_ItemInfo), parentFullName);
        }

        private void ReadFieldDictionary(PdfDictionary dictionary, string parentFullName)
        {
            // Without a T entry the name is null. At top level the full name is then null, and
            // under a parent it becomes the parent name followed by a trailing dot.
            var name = ((PdfString)dictionary[Field_TEntryInfo])?.ToString();
            // Example: parent "address" with T "city" gives "address.city", and a kid of that with
            // T "zip" gives "address.city.zip".
            var fullName = parentFullName != null ? $"{parentFullName}.{name}" : name;

            // A dictionary with Kids is a grouping node. Its own V is never read, and the return
            // below skips the form lookup for it.
            var array = dictionary.GetValue<PdfArray>(Field_KidsEntryInfo);
            if (array != null)
            {
                ReadFieldsArray(array, fullName);
                return;
            }

            // The full name must match the form's naming exactly. A null result means the FDF
            // entry is ignored.
            var field = form.Fields[fullName];
            if (field != null)
                ReadFieldValue(field, dictionary[Field_VEntryInfo]);
        }

        /// <summary>
        /// Both the field and the V value are cast according to FieldType, so a V of the wrong
        /// object type makes the cast throw. A missing V sets the value to null. Field types not
        /// listed here are left unchanged.
        /// </summary>
        private static void ReadFieldValue(PdfField field, PdfBasicObject value)
        {
            switch (field.FieldType)
            {
                case PdfFieldType.CheckBox:
                case PdfFieldType.RadioButton:
                    // A toggle whose value equals OffValue ("Off") is stored as null, so unchecked
                    // and absent read the same. Any other string is kept as the selected state
                    // name.
                    var radioValue = ((PdfString)value)?.ToString();
                    ((PdfToggleButtonField)field).Value = !string.Equals(radioValue, OffValue) ? radioValue : null;
                    break;
                case PdfFieldType.Text:
                    ((PdfTextField)field).Value = ((PdfString)value)?.ToString();
                    break;
                case PdfFieldType.ListBox:
                    // A single string selects one item and an array selects several, where each
                    // element must be a string or the cast throws. Anything else, including a
                    // missing V, clears the selection.
                    switch (value)
                    {
                        case PdfString @string:
                            ((PdfListBoxField)field).Value = @string.ToString();
                            break;
                        case PdfArray array:
                            ((PdfListBoxField)field).Value = array.Select(item => ((PdfString)item).ToString()).ToArray();
                            break;
                        default:
                            ((PdfListBoxField)field).Value = null;
                            break;
                    }

                    break;
                case PdfFieldType.Dropdown:
                    ((PdfDropdownField)field).Value = ((PdfString)value)?.ToString();
                    break;
            }
        }

        /// <summary>
        /// These descriptors are passed to GetValue and to the indexer when the catalog, FDF and
        /// field dictionaries are read. They give each entry's key, expected value type and
        /// required or optional flag.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo Catalog_FDFEntryInfo = new PdfDictionaryEntryInfo("FDF", PdfValueTypes.Dictionary, 541, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo FDF_FieldsEntryInfo = new PdfDictionaryEntryInfo("Fields", PdfValueTypes.Array, 542, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo Field_KidsEntryInfo = new PdfDictionaryEntryInfo("Kids", PdfValueTypes.Array, 544, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo Field_TEntryInfo = new PdfDictionaryEntryInfo("T", PdfValueTypes.String, 544, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo Field_VEntryInfo = new PdfDictionaryEntryInfo("V", PdfValueTypes.Various, 544, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfArrayItemInfo FieldArray_ItemInfo = new PdfArrayItemInfo(PdfValueTypes.Dictionary, 440, PdfValueOptions.Required);
    }
}
