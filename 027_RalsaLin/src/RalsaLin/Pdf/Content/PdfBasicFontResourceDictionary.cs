/*
 * Wraps entries of a content resource's font subdictionary as PdfBasicFont objects and turns them
 * back into their dictionaries. ValidateItemSource decides whether a raw value may be converted. A
 * value passes only if it is a dictionary, its Type entry resolves to Font, and its Subtype is one
 * of PdfBasicFont.expectedSubtypes. New names for added fonts use the prefix "F".
 */
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;
using System.Collections.Generic;
#pragma warning disable CS1591

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfBasicFontResourceDictionary
        : PdfContentResourceDictionary<PdfBasicFont>
    {
        #region Constructors

        internal PdfBasicFontResourceDictionary(PdfContentResources resources)
            : base(resources, PdfContentResources.FontEntryInfo)
        {
        }

        #endregion

        #region Properties

        protected override PdfDictionaryEntryInfo EntryInfo
        {
            get { return PdfContentResources.FontEntryInfo; }
        }

        #endregion

        #region Methods

        /// <summary>
        /// The prefix is the same for every font, so the item is not inspected.
        /// </summary>
        protected override string GetNamePrefix(PdfBasicFont item)
        {
            return "F";
        }

        private protected override PdfBasicFont ConvertItem(PdfBasicObject value)
        {
            // The cast assumes a dictionary, which is the first condition ValidateItemSource
            // checks.
            return PdfBasicFont.FromDictionaryInternal((PdfDictionary)value);
        }

        private protected override PdfBasicObject ConvertBackItem(PdfBasicFont item)
        {
            return item.Dictionary;
        }

        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            // Returns null when the value is usable, otherwise a message built from the operand
            // index and the resource key. The checks run in order and stop at the first failure.
            if (value.ObjectType != PdfBasicObjectType.Dictionary)
                return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key,
                    value.ObjectType.ToPdfString(),
                    PdfBasicObjectType.Dictionary.ToPdfString());
            PdfDictionary dictionary = (PdfDictionary)value;
            if (dictionary.GetTypeValue(true, false, PdfObjectType.Font) != PdfObjectType.Font)
                return Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key,
                    PdfObjectType.Font);
            // A null subtype result is coalesced to the default PdfObjectType, so a missing or
            // unaccepted Subtype is reported as "none" alongside the expected list.
            if ((dictionary.GetSubtypeValue(true, false, false, PdfBasicFont.expectedSubtypes) ?? default(PdfObjectType)) == default(PdfObjectType))
                return Messages.InvalidOperandResourceSubtypeEntry(operandIndex, EntryInfo.Key,
                    "none", PdfBasicFont.expectedSubtypes);
            return null;
        }

        #endregion
    }
}
