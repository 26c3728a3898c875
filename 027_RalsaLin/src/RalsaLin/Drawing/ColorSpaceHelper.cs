// Used by the PDF drawing context.
namespace RalsaLin.Drawing
{
    /// <summary>
    /// The PDF content operators that set a colour in its colour space.
    /// </summary>
    internal static class ColorSpaceHelper
    {
        /// <summary>G, RG or K for the device spaces; SC for any other solid space.</summary>
        public static string ToStrokeDeviceColorOperator(this ColorSpace colorSpace)
        {
            switch (colorSpace.SpaceType)
            {
                case ColorSpaceType.Gray:
                    return "G";
                case ColorSpaceType.Rgb:
                    return "RG";
                case ColorSpaceType.Cmyk:
                    return "K";
                default:
                    return "SC";
            }
        }

        /// <summary>g, rg or k for the device spaces; sc for any other solid space.</summary>
        public static string ToFillDeviceColorOperator(this ColorSpace colorSpace)
        {
            switch (colorSpace.SpaceType)
            {
                case ColorSpaceType.Gray:
                    return "g";
                case ColorSpaceType.Rgb:
                    return "rg";
                case ColorSpaceType.Cmyk:
                    return "k";
                default:
                    return "sc";
            }
        }
    }
}
