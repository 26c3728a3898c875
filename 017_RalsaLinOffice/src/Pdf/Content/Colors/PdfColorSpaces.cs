/*
 * Turns PDF color space operands into PdfColorSpace objects. A bare name is looked up in a table
 * of four shared singletons. An array is resolved by its first element through a table of
 * factories that build a space from the whole array, and falls back to the name table if no
 * factory matches. Any miss gives null, not an exception.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Colors
{
  static class PdfColorSpaces {

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    static readonly IDictionary<PdfName, PdfColorSpace> nameSpaces = new Dictionary<PdfName, PdfColorSpace>
    {
      { PdfDeviceGrayColorSpace.Instance.name, PdfDeviceGrayColorSpace.Instance },
      { PdfDeviceRGBColorSpace.Instance.name, PdfDeviceRGBColorSpace.Instance },
      { PdfDeviceCMYKColorSpace.Instance.name, PdfDeviceCMYKColorSpace.Instance },
      { PdfPatternColorSpace.Instance.name, PdfPatternColorSpace.Instance }
    };

    /// <summary>
    /// Each factory gets the full array so the new space can read its parameters. CalCMYK ignores
    /// the array and returns the DeviceCMYK singleton. Pattern returns the shared pattern singleton
    /// for a one-element array and an uncolored tiling space otherwise.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    static readonly IDictionary<PdfName, Func<PdfArray, PdfColorSpace>> arraySpaces = new Dictionary<PdfName, Func<PdfArray, PdfColorSpace>>
    {
      { PdfEnum.GetName(PdfColorSpaceFamily.CalGray), (a) => new PdfCalGrayColorSpace(a) },
      { PdfEnum.GetName(PdfColorSpaceFamily.CalRGB), (a) => new PdfCalRGBColorSpace(a) },
      { PdfName.Intern("CalCMYK"), (a) => PdfDeviceCMYKColorSpace.Instance },
      { PdfEnum.GetName(PdfColorSpaceFamily.Lab), (a) => new PdfLabColorSpace(a) },
      { PdfEnum.GetName(PdfColorSpaceFamily.ICCBased), (a) => new PdfICCBasedColorSpace(a) },
      { PdfEnum.GetName(PdfColorSpaceFamily.Indexed), (a) => new PdfIndexedColorSpace(a) },
      { PdfEnum.GetName(PdfColorSpaceFamily.Pattern), (a) => (a.Count == 1) ? (PdfColorSpace)PdfPatternColorSpace.Instance : new PdfUncoloredTilingPatternColorSpace(a) },
      { PdfEnum.GetName(PdfColorSpaceFamily.Separation), (a) => new PdfSeparationColorSpace(a) },
      { PdfEnum.GetName(PdfColorSpaceFamily.DeviceN), (a) => new PdfDeviceNColorSpace(a) }
    };

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static ICollection<PdfName> NameSpacesNames { get { return nameSpaces.Keys; } }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static ICollection<PdfName> ArraySpacesNames { get { return arraySpaces.Keys; } }


    internal static bool TryFromName(PdfName name, out PdfColorSpace value) {
      return nameSpaces.TryGetValue(name, out value);
    }

    internal static PdfColorSpace FromArray(PdfArray array) {
      // An attached object is returned first and is cast, so it must be a PdfColorSpace.
      if (array.AttachedObject != null) return (PdfColorSpace)array.AttachedObject;

      var name = array.GetValue<PdfName>(0, PdfColorSpace.NameItemInfo);

      // Factories are tried before the name table, so a family present in both is built from the
      // array. An array whose first name is only in the name table still resolves to that
      // singleton.
      if (arraySpaces.TryGetValue(name, out var spaceFromArray)) return spaceFromArray(array);

      if (TryFromName(name, out var space)) return space;

      return null;
    }

    /// <summary>
    /// Names that are not found, and objects that are neither names nor arrays, give null.
    /// </summary>
    internal static PdfColorSpace FromNameOrArray(PdfBasicObject nameOrArray) {
      switch (nameOrArray.ObjectType) {
        case PdfBasicObjectType.Name: {

          if (TryFromName((PdfName)nameOrArray, out var colorSpace)) return colorSpace;

          break;
        }
        case PdfBasicObjectType.Array: {
          return FromArray((PdfArray)nameOrArray);
        }
      }

      return null;
    }
  }
}
