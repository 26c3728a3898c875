/*
 * Lists the kinds of color a DrawingML color value can hold, each tagged by Xml.XEnum with its
 * element name, such as srgbClr for RgbHex.
 */
using System.Dynamic;
using L = RalsaLin.DrawingML;

namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum ColorDataType
    {
        [Xml.XEnum("scrgbClr")]
        RgbPercent,
        [Xml.XEnum("srgbClr")]
        RgbHex,
        [Xml.XEnum("hslClr")]
        Hsl,
        [Xml.XEnum("sysClr")]
        System,
        [Xml.XEnum("schemeClr")]
        Scheme,
        [Xml.XEnum("prstClr")]
        Preset,
        /// <summary>
        /// Color and Rgb carry no XEnum tag, unlike the six members above.
        /// </summary>
        Color,
        Rgb,
    }
}
