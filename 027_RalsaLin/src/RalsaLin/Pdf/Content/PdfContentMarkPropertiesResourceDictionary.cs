/*
 * Resolves the properties operand of marked-content operators into PdfContentMarkProperties. The
 * operand can be a name looked up in the Properties resource subdictionary, or an inline
 * dictionary converted directly. Stored resource values may be dictionaries or arrays, and
 * ConvertBackItem returns the object the properties were built from. The filtered Get overload
 * drops name or dictionary operands the caller does not allow, then delegates with operand index
 * 1.
 */
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Objects;
using System;
using System.Collections.Generic;
#pragma warning disable CS1591
namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfContentMarkPropertiesResourceDictionary
        : PdfContentResourceDictionary<PdfContentMarkProperties>
    {
        #region Constructors

        internal PdfContentMarkPropertiesResourceDictionary(PdfContentResources resources)
            : base(resources, PdfContentResources.PropertiesEntryInfo)
        {
        }

        #endregion

        #region Properties

        protected override PdfDictionaryEntryInfo EntryInfo
        {
            get { return PdfContentResources.PropertiesEntryInfo; }
        }

        #endregion

        #region Methods

        protected override string GetNamePrefix(PdfContentMarkProperties item)
        {
            // Dictionary sources get generated names starting with "MC". Every other source, which
            // validation limits to arrays, gets "AF".
            if (item.source.ObjectType == PdfBasicObjectType.Dictionary)
                return "MC";

            return "AF";
        }

        private protected override PdfContentMarkProperties ConvertItem(PdfBasicObject value)
        {
            // The cast to PdfBasicCollection holds because ValidateItemSource admits only
            // dictionaries and arrays.
            return PdfContentMarkProperties.FromDictionaryOrArray((PdfBasicCollection)value);
        }

        private protected override PdfBasicObject ConvertBackItem(PdfContentMarkProperties item)
        {
            return item.source;
        }

        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            switch (value.ObjectType)
            {
                case PdfBasicObjectType.Dictionary:
                case PdfBasicObjectType.Array:
                    break;
                default:
                    return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key,
                        value.ObjectType.ToPdfString(),
                        PdfBasicObjectType.Dictionary.ToPdfString() + " or " + PdfBasicObjectType.Array.ToPdfString());
            }
            return null;
        }

        internal PdfContentMarkProperties Get(PdfBasicObject dictionaryOrName, int operandIndex, out string message)
        {
            // A name goes through the resource lookup, which may set an error message. An inline
            // dictionary is converted without touching resources.
            switch (dictionaryOrName.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    return base.Get((PdfName)dictionaryOrName, operandIndex, out message);
                case PdfBasicObjectType.Dictionary:
                    message = null;
                    return PdfContentMarkProperties.FromDictionaryOrArray((PdfDictionary)dictionaryOrName);
            }
            // Operands of any other type yield null with a null message, so a caller cannot tell
            // them apart from a properties-free mark by the message alone.
            message = null;
            return null;
        }

        /// <summary>
        /// The properties operand (the second operand of DP and BDC), when its form passes the filter.
        /// </summary>
        internal PdfContentMarkProperties Get(PdfBasicObject dictionaryOrName, PdfContentMarkPropertiesTypeFilter filter, out string message)
        {
            // The filter is checked only for names and dictionaries. Other types pass it and then
            // fall to the null result of the delegated Get.
            var accepted = dictionaryOrName.ObjectType switch
            {
                PdfBasicObjectType.Name => (filter & PdfContentMarkPropertiesTypeFilter.Name) != 0,
                PdfBasicObjectType.Dictionary => (filter & PdfContentMarkPropertiesTypeFilter.Dictionary) != 0,
                _ => true,
            };
            if (!accepted)
            {
                message = null;
                return null;
            }
            // Operand index 1 matches the properties operand's position after the tag.
            return Get(dictionaryOrName, 1, out message);
        }

        #endregion
    }
}
