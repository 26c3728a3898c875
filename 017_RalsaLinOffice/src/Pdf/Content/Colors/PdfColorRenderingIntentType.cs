using RalsaLin.Office.Pdf.Objects;
using System.Reflection;

namespace RalsaLin.Office.Pdf.Content.Colors
{
    /// <summary>
    /// Specifies the color rendering intent type.
    /// </summary>
    [Obfuscation(Feature = "Base64EncodedTypeNames", Exclude = true)]
    internal enum PdfColorRenderingIntentType
    {
        /// <summary>
        /// Unknown intent type.
        /// </summary>
        [PdfEnumName(null)]
        Unknown,

        /// <summary>
        /// Absolute colorimetric intent type.
        /// </summary>
        AbsoluteColorimetric,

        /// <summary>
        /// Relative colorimetric intent type.
        /// </summary>
        RelativeColorimetric,

        /// <summary>
        /// Saturation intent type.
        /// </summary>
        Saturation,

        /// <summary>
        /// Perceptual intent type.
        /// </summary>
        Perceptual
    }
}
