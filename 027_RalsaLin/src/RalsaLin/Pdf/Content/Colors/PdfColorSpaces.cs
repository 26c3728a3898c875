/*
 * Maps PDF color-space descriptions to PdfColorSpace objects. A bare name is looked up among four
 * shared singleton spaces. An array is resolved through its first element, a family name that
 * selects a factory; the factory builds a space from the whole array. FromNameOrArray dispatches
 * on the object type to one of these two paths, and both return null rather than throwing when the
 * name is not recognized.
 */
namespace RalsaLin.Pdf.Content.Colors
{
    using Objects;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;

    internal static class PdfColorSpaces
    {
        /// <summary>
        /// Name-only spaces. Each key is the instance's own name field, so a lookup returns the
        /// same shared instance every time.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<PdfName, PdfColorSpace> nameSpaces = new Dictionary<PdfName, PdfColorSpace>
        {
            { PdfDeviceGrayColorSpace.Instance.name, PdfDeviceGrayColorSpace.Instance },
            { PdfDeviceRGBColorSpace.Instance.name, PdfDeviceRGBColorSpace.Instance },
            { PdfDeviceCMYKColorSpace.Instance.name, PdfDeviceCMYKColorSpace.Instance },
            { PdfPatternColorSpace.Instance.name, PdfPatternColorSpace.Instance }
        };

        /// <summary>
        /// Keys accepted by TryFromName, taken live from the singleton table.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static ICollection<PdfName> NameSpacesNames { get { return nameSpaces.Keys; } }

        /// <summary>
        /// Array-form spaces, keyed by the family name at index 0 of the array. Each factory
        /// receives the whole array so the space can read its parameters. CalCMYK ignores the array
        /// and yields the DeviceCMYK singleton. A Pattern array of length 1 maps to the plain
        /// pattern singleton, while a longer one builds an uncolored tiling pattern space from the
        /// array.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<PdfName, Func<PdfArray, PdfColorSpace>> arraySpaces = new Dictionary<PdfName, Func<PdfArray, PdfColorSpace>>
        {
            { PdfEnum.GetName(PdfColorSpaceFamily.CalGray), a => new PdfCalGrayColorSpace(a) },
            { PdfEnum.GetName(PdfColorSpaceFamily.CalRGB), a => new PdfCalRGBColorSpace(a) },
            { PdfName.Intern("CalCMYK"), a => PdfDeviceCMYKColorSpace.Instance },
            { PdfEnum.GetName(PdfColorSpaceFamily.Lab), a => new PdfLabColorSpace(a) },
            { PdfEnum.GetName(PdfColorSpaceFamily.ICCBased), a => new PdfICCBasedColorSpace(a) },
            { PdfEnum.GetName(PdfColorSpaceFamily.Indexed), a => new PdfIndexedColorSpace(a) },
            {
                PdfEnum.GetName(PdfColorSpaceFamily.Pattern),
                a => a.Count == 1 ? PdfPatternColorSpace.Instance : (PdfColorSpace)new PdfUncoloredTilingPatternColorSpace(a)
            },
            { PdfEnum.GetName(PdfColorSpaceFamily.Separation), a => new PdfSeparationColorSpace(a) },
            { PdfEnum.GetName(PdfColorSpaceFamily.DeviceN), a => new PdfDeviceNColorSpace(a) }
        };

        /// <summary>
        /// Keys accepted at index 0 by FromArray through the factory table.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static ICollection<PdfName> ArraySpacesNames { get { return arraySpaces.Keys; } }

        internal static bool TryFromName(PdfName name, out PdfColorSpace value)
        {
            // No factory runs here, so only one of the four shared singletons can come back.
            return nameSpaces.TryGetValue(name, out value);
        }

        /// <summary>
        /// Returns a null reference (<b>Nothing</b> in Visual Basic) if the <see cref="PdfName"/> at index 0 of the specified <see cref="PdfArray"/>
        /// does not correspond to a <see cref="PdfColorSpace"/>.
        /// </summary>
        internal static PdfColorSpace FromArray(PdfArray array)
        {
            // An array already bound to a space returns that object, so resolving the same array
            // again does not build a second space. The cast assumes the attached object is a
            // PdfColorSpace.
            if (array.AttachedObject != null)
            {
                return (PdfColorSpace)array.AttachedObject;
            }

            PdfName name = array.GetValue<PdfName>(0, PdfColorSpace.NameItemInfo);
            Func<PdfArray, PdfColorSpace> createSpace;
            // The factory table is checked before the name table, so Pattern, which is in both,
            // always goes through its factory.
            if (arraySpaces.TryGetValue(name, out createSpace))
            {
                return createSpace(array);
            }

            PdfColorSpace space;
            // An array whose name is only in the singleton table, such as [/DeviceRGB], falls back
            // to that singleton; a name in neither table yields null.
            return TryFromName(name, out space) ? space : null; // invalid color space
        }

        /// <summary>
        /// Returns a null reference (<b>Nothing</b> in Visual Basic) if the specified argument is not a <see cref="PdfName"/>
        /// nor a <see cref="PdfArray"/> corresponding to a valid <see cref="PdfColorSpace"/>.
        /// </summary>
        internal static PdfColorSpace FromNameOrArray(PdfBasicObject nameOrArray)
        {
            // Any other object type, and any name outside the singleton table, falls through to
            // the null return. For example, a bare /CalGray gives null, because only FromArray
            // consults the factory table.
            switch (nameOrArray.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    PdfColorSpace space;
                    if (TryFromName((PdfName)nameOrArray, out space))
                    {
                        return space;
                    }
                    break;
                case PdfBasicObjectType.Array:
                    return FromArray((PdfArray)nameOrArray);
            }

            return null; // invalid color space
        }
    }
}
