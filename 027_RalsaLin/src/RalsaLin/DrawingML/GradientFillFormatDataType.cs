/*
 * Lists gradient shapes; Radial, Rectangular and Path carry the path names circle, rect and shape.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum GradientFillFormatDataType
    {
        [Xml.XEnum("")]
        Linear,
        [Xml.XEnum("circle")]
        Radial,
        [Xml.XEnum("rect")]
        Rectangular,
        [Xml.XEnum("shape")]
        Path,
    }
}
