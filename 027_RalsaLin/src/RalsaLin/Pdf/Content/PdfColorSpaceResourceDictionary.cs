/*
 * Wraps entries of a content resource's color space subdictionary as PdfColorSpace objects and
 * turns them back into their name or array form. A raw value is accepted if it is a name listed in
 * NameSpacesNames. It is also accepted if it is a non-empty array whose first item is a name from
 * either ArraySpacesNames or NameSpacesNames. Get checks built-in named spaces before the resource
 * dictionary, so those names resolve even without a resource entry. New names use the prefix "CS".
 */
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Graphics;
using RalsaLin.Pdf.Objects;
using System;
using System.Linq;
#pragma warning disable CS1591
namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfColorSpaceResourceDictionary
        : PdfContentResourceDictionary<PdfColorSpace>
    {
        #region Constructors

        internal PdfColorSpaceResourceDictionary(PdfContentResources resources)
            : base(resources, PdfContentResources.ColorSpaceEntryInfo)
        {
        }

        #endregion

        #region Properties

        protected override PdfDictionaryEntryInfo EntryInfo
        {
            get { return PdfContentResources.ColorSpaceEntryInfo; }
        }

        #endregion

        #region Methods

        protected override string GetNamePrefix(PdfColorSpace item)
        {
            return "CS";
        }

        private protected override PdfColorSpace ConvertItem(PdfBasicObject value)
        {
            return PdfColorSpaces.FromNameOrArray(value);
        }

        private protected override PdfBasicObject ConvertBackItem(PdfColorSpace item)
        {
            return item.NameOrArray;
        }

        protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
        {
            switch (value.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    {
                        // A bare name must be one of the spaces that can be written as a name
                        // alone. Array-only spaces are rejected here.
                        if (!PdfColorSpaces.NameSpacesNames.Contains((PdfName)value))
                            return Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key,
                                RalsaLin.Messages.Join(PdfColorSpaces.NameSpacesNames, ", ", false));
                        break;
                    }
                case PdfBasicObjectType.Array:
                    PdfArray colorSpace = (PdfArray)value;
                    // An array must have at least one item, and its first item, read through
                    // NameItemInfo, must be a name from either list. An empty array or a non-name
                    // first item fails, and the message lists every accepted name.
                    if (!(colorSpace.Count > 0 && colorSpace[0, PdfColorSpace.NameItemInfo] is PdfName colorSpaceName &&
                        (PdfColorSpaces.ArraySpacesNames.Contains(colorSpaceName) || PdfColorSpaces.NameSpacesNames.Contains(colorSpaceName))))
                        return Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key,
                            RalsaLin.Messages.Join(PdfColorSpaces.NameSpacesNames.Concat(PdfColorSpaces.ArraySpacesNames), ", ", false));
                    break;
                // Any form other than a name or an array is rejected, and the message names both
                // accepted types.
                default:
                    return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key,
                        value.ObjectType.ToPdfString(), (PdfValueTypes.Name | PdfValueTypes.Array).ToPdfString());
            }
            return null;
        }

        internal PdfColorSpace Get(PdfName name, int operandIndex, out string message)
        {
            // Built-in spaces found by TryFromName are returned with a null message and never
            // reach the resource lookup. Other names go to the base lookup with the operand index
            // used for its messages.
            if (PdfColorSpaces.TryFromName(name, out PdfColorSpace result))
            {
                message = null;
                return result;
            }
            return base.Get(name, operandIndex, out message);
        }

        #endregion
    }
}
