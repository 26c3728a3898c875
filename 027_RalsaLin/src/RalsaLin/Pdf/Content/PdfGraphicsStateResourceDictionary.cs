/*
 * Maps the ExtGState category to PdfGraphicsState items attached to the stored dictionaries,
 * naming new entries GS followed by the counter. Operator lookups require a dictionary whose Type
 * value is None or ExtGState.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
    sealed class PdfGraphicsStateResourceDictionary : PdfContentResourceDictionary<PdfGraphicsState>
    {
        internal PdfGraphicsStateResourceDictionary(PdfContentResources resources)
             : base(resources, PdfContentResources.ExtGStateEntryInfo)
        { }

        protected override PdfDictionaryEntryInfo EntryInfo => PdfContentResources.ExtGStateEntryInfo;

        protected override string GetNamePrefix(PdfGraphicsState item) => "GS";

        /// <summary>
        /// Reuses the object already attached to the dictionary or creates one, so the base class's
        /// == comparisons can match a stored entry.
        /// </summary>
        private protected override PdfGraphicsState ConvertItem(PdfBasicObject value)
            => ((PdfDictionary)value).GetOrCreateAttachedObject<PdfGraphicsState>();

        private protected override PdfBasicObject ConvertBackItem(PdfGraphicsState item)
            => item.Dictionary;

        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            if (value.ObjectType != PdfBasicObjectType.Dictionary)
                return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key, value.ObjectType.ToPdfString(), PdfBasicObjectType.Dictionary.ToPdfString());
            // The pattern match must succeed, so a null type value yields a message here, while
            // None or ExtGState pass.
            return (((PdfDictionary)value).GetTypeValue(false, false, PdfObjectType.ExtGState) is PdfObjectType resourceType)
                && (resourceType == PdfObjectType.None
                || resourceType == PdfObjectType.ExtGState) ?
                    null :
                    Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key, PdfObjectType.ExtGState);
        }
    }
}
