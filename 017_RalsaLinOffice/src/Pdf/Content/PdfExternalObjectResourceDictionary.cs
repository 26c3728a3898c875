/*
 * Handles the XObject resource category. Items are PdfExternalObject wrappers built from the
 * dictionary of each stored stream, and generated names use the prefix each item supplies.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using Objects;

    internal sealed class PdfExternalObjectResourceDictionary : PdfContentResourceDictionary<PdfExternalObject>
    {
        internal PdfExternalObjectResourceDictionary(PdfContentResources resources) : base(resources, PdfContentResources.XObjectEntryInfo)
        {
        }

        protected override PdfDictionaryEntryInfo EntryInfo => PdfContentResources.XObjectEntryInfo;

        protected override string GetNamePrefix(PdfExternalObject item) => item.ResourceNamePrefix;

        /// <summary>
        /// Values are expected to be streams; ConvertBackItem goes back through ParentStream, so
        /// the resource entry holds the stream rather than its dictionary.
        /// </summary>
        private protected override PdfExternalObject ConvertItem(PdfBasicObject value) => PdfExternalObject.FromDictionary(((PdfStream)value).Dictionary);

        private protected override PdfBasicObject ConvertBackItem(PdfExternalObject item) => item.Dictionary.ParentStream;

        /// <summary>
        /// Checks in order that the value is a stream, that its Type entry is XObject or None, and
        /// that its Subtype is one of the expected subtypes. The first failure returns its message;
        /// a missing Type value passes.
        /// </summary>
        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            if (value.ObjectType != PdfBasicObjectType.Stream)
                return Messages.InvalidOperandResourceType(operandIndex, this.EntryInfo.Key, value.ObjectType.ToPdfString(), PdfBasicObjectType.Stream.ToPdfString());
            var dictionary = ((PdfStream)value).Dictionary;
            var type = dictionary.GetTypeValue(false, useStreamForDefaultValue: false, PdfObjectType.XObject);
            switch (type.GetValueOrDefault())
            {
                default:
                    if (type != null) return Messages.InvalidOperandResourceTypeEntry(operandIndex, this.EntryInfo.Key, PdfObjectType.XObject);
                    break;
                case PdfObjectType.None:
                case PdfObjectType.XObject:
                    break;
            }
            var subtype = dictionary.GetSubtypeValue(true, false, false, PdfExternalObject.expectedSubtypes);
            // Both a null and a zero subtype are reported as "none".
            if (subtype == null || subtype == 0) return Messages.InvalidOperandResourceSubtypeEntry(operandIndex, this.EntryInfo.Key, "none", PdfExternalObject.expectedSubtypes);
            return null;
        }
    }
}
