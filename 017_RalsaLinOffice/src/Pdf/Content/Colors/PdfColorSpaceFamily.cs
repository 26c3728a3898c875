using System.Reflection;

namespace RalsaLin.Office.Pdf.Content.Colors
{
    /// <summary>
    /// Specifies color space family.
    /// </summary>
    [Obfuscation(Feature = "Base64EncodedTypeNames", Exclude = true)]
    internal enum PdfColorSpaceFamily
    {
        /// <summary>
        /// DeviceGray color space.
        /// </summary>
        DeviceGray,

        /// <summary>
        /// DeviceRGB color space.
        /// </summary>
        DeviceRGB,

        /// <summary>
        /// DeviceCMYK color space.
        /// </summary>
        DeviceCMYK,

        /// <summary>
        /// CalGray color space.
        /// </summary>
        CalGray,

        /// <summary>
        /// CalRGB color space.
        /// </summary>
        CalRGB,

        /// <summary>
        /// Lab color space.
        /// </summary>
        Lab,

        /// <summary>
        /// ICCBased color space.
        /// </summary>
        ICCBased,

        /// <summary>
        /// Indexed color space.
        /// </summary>
        Indexed,

        /// <summary>
        /// Pattern color space.
        /// </summary>
        Pattern,

        /// <summary>
        /// Separation color space.
        /// </summary>
        Separation,

        /// <summary>
        /// DeviceN color space.
        /// </summary>
        DeviceN
    }
}
