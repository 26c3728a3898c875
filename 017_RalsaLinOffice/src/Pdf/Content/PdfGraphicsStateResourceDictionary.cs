/*
 * Handles the ExtGState category, where items are PdfGraphicsState objects attached to their
 * dictionaries and generated names start with "GS".
 */
namespace RalsaLin.Office.Pdf.Content
{
    using Objects;

    internal sealed class PdfGraphicsStateResourceDictionary : PdfContentResourceDictionary<PdfGraphicsState>
    {
        internal PdfGraphicsStateResourceDictionary(PdfContentResources resources) : base(resources, PdfContentResources.ExtGStateEntryInfo)
        {
        }

        protected override PdfDictionaryEntryInfo EntryInfo => PdfContentResources.ExtGStateEntryInfo;

        protected override string GetNamePrefix(PdfGraphicsState item) => "GS";

        private protected override PdfGraphicsState ConvertItem(PdfBasicObject value) => ((PdfDictionary)value).GetOrCreateAttachedObject<PdfGraphicsState>();

        /// <summary>
        /// Returns the dictionary itself, so the resource entry holds the graphics state
        /// dictionary.
        /// </summary>
        private protected override PdfBasicObject ConvertBackItem(PdfGraphicsState item) => item.Dictionary;

        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            if (value.ObjectType != PdfBasicObjectType.Dictionary)
                return Messages.InvalidOperandResourceType(operandIndex, this.EntryInfo.Key, value.ObjectType.ToPdfString(), PdfBasicObjectType.Dictionary.ToPdfString());
            var type = ((PdfDictionary)value).GetTypeValue(false, useStreamForDefaultValue: false, PdfObjectType.ExtGState);
            // Passes only when GetTypeValue returns None or ExtGState; unlike the XObject check, a
            // null result is rejected.
            if (type != null && (type.Value == PdfObjectType.None || type.Value == PdfObjectType.ExtGState)) return null;
            return Messages.InvalidOperandResourceTypeEntry(operandIndex, this.EntryInfo.Key, PdfObjectType.ExtGState);
        }
    }
}
