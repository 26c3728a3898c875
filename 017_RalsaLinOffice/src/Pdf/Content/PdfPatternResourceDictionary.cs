/*
 * Converts the pattern entries of a content resources dictionary to PdfPattern objects and back,
 * through the hooks of PdfContentResourceDictionary. When reading, a stream entry is replaced by
 * the stream's dictionary. When writing, the result is the pattern dictionary's stream, or the
 * dictionary itself. New names get the prefix "P".
 */
using System.Collections.Generic;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed class PdfPatternResourceDictionary : PdfContentResourceDictionary<PdfPattern>
    {
        internal PdfPatternResourceDictionary(PdfContentResources resources) : base(resources, PdfContentResources.PatternEntryInfo) { }
        protected override PdfDictionaryEntryInfo EntryInfo => PdfContentResources.PatternEntryInfo;
        protected override string GetNamePrefix(PdfPattern item) => "P";
        private protected override PdfPattern ConvertItem(PdfBasicObject value)
        {
            return PdfPattern.FromDictionary(value.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)value).Dictionary : (PdfDictionary)value);
        }
        private protected override PdfBasicObject ConvertBackItem(PdfPattern item) => item.Dictionary.StreamOrSelf;
        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            switch (value.ObjectType)
            {
                case PdfBasicObjectType.Dictionary:
                case PdfBasicObjectType.Stream:
                    var type = (value.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)value).Dictionary : (PdfDictionary)value).GetTypeValue(false, false, PdfObjectType.Pattern);
                    // When the Type lookup yields the default value (no usable Type), the item is
                    // accepted, as it is for Pattern. Any other type returns a message naming the
                    // operand index and the resource key.
                    return (type == default(PdfObjectType) || type == PdfObjectType.Pattern) ? null : Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key, PdfObjectType.Pattern);
            }
            // Any object that is not a dictionary or a stream is rejected with a message listing
            // both accepted kinds.
            return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key, value.ObjectType.ToPdfString(), (PdfValueTypes.Dictionary | PdfValueTypes.Stream).ToPdfString());
        }
    }
}
