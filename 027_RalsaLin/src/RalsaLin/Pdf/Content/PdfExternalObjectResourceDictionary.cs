/*
 * Maps the XObject category to PdfExternalObject items: stored values are streams, wrapped through
 * their stream dictionary and written back as that dictionary's parent stream. Generated names use
 * each item's own prefix, and values looked up by operators must be streams whose Type, if
 * present, is XObject and whose Subtype has a value.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{

    sealed class PdfExternalObjectResourceDictionary : PdfContentResourceDictionary<PdfExternalObject>
    {
        internal PdfExternalObjectResourceDictionary(PdfContentResources resources)
            : base(resources, PdfContentResources.XObjectEntryInfo)
        { }

        protected override PdfDictionaryEntryInfo EntryInfo => PdfContentResources.XObjectEntryInfo;

        protected override string GetNamePrefix(PdfExternalObject item) => item.ResourceNamePrefix;

        /// <summary>
        /// Reaches the wrapper through the stream's dictionary; ConvertBackItem returns to the
        /// stream through ParentStream.
        /// </summary>
        private protected override PdfExternalObject ConvertItem(PdfBasicObject value)
            => PdfExternalObject.FromDictionary(((PdfStream)value).Dictionary);

        private protected override PdfBasicObject ConvertBackItem(PdfExternalObject item)
            => item.Dictionary.ParentStream;

        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            if (value.ObjectType != PdfBasicObjectType.Stream)
                return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key, value.ObjectType.ToPdfString(), PdfBasicObjectType.Stream.ToPdfString());
            var resourceDictionary = ((PdfStream)value).Dictionary;
            // A null type value passes, as do None and XObject; any other type yields a message.
            if (resourceDictionary.GetTypeValue(false, false, PdfObjectType.XObject) is PdfObjectType resourceType
                && resourceType != PdfObjectType.None
                && resourceType != PdfObjectType.XObject)
            {
                return Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key, PdfObjectType.XObject);
            }
            var subtype = resourceDictionary.GetSubtypeValue(true, false, false, PdfExternalObject.expectedSubtypes);
            // The message comes only from a null or None subtype, with "none" as the actual value;
            // any other result is accepted.
            return subtype == null || subtype == PdfObjectType.None ? Messages.InvalidOperandResourceSubtypeEntry(operandIndex, EntryInfo.Key, "none", PdfExternalObject.expectedSubtypes) : null;
        }
    }
}
