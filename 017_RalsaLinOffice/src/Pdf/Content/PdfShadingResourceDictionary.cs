/*
 * Converts the shading entries of a content resources dictionary to PdfShading objects and back,
 * through the base class hooks. A stream entry is read through its dictionary. When writing, the
 * result is the stream or the dictionary itself. New names get the prefix "Sh".
 */
using System.Collections.Generic;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed class PdfShadingResourceDictionary : PdfContentResourceDictionary<PdfShading>
    {
        internal PdfShadingResourceDictionary(PdfContentResources resources) : base(resources, PdfContentResources.ShadingEntryInfo) { }
        protected override PdfDictionaryEntryInfo EntryInfo => PdfContentResources.ShadingEntryInfo;
        protected override string GetNamePrefix(PdfShading item) => "Sh";
        /// <summary>
        /// Any non-dictionary value is cast to a stream, so this expects only the two kinds that
        /// ValidateItemSource admits.
        /// </summary>
        private protected override PdfShading ConvertItem(PdfBasicObject value) => PdfShading.FromDictionaryInternal(value.ObjectType == PdfBasicObjectType.Dictionary ? (PdfDictionary)value : ((PdfStream)value).Dictionary);
        private protected override PdfBasicObject ConvertBackItem(PdfShading item) => item.Dictionary.StreamOrSelf;
        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            switch (value.ObjectType)
            {
                case PdfBasicObjectType.Dictionary:
                case PdfBasicObjectType.Stream:
                    // Unlike patterns, no Type entry is checked here, and a null result means the
                    // value is accepted.
                    return null;
            }
            return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key, value.ObjectType.ToPdfString(), (PdfValueTypes.Dictionary | PdfValueTypes.Stream).ToPdfString());
        }
    }
}
