/*
 * Lists image compression levels, each tagged by Xml.XEnum; HighQualityPrint carries the name
 * hqprint.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum ImageCompressionLevel
    {
        [Xml.XEnum("none")]
        None,
        [Xml.XEnum("email")]
        Email,
        [Xml.XEnum("hqprint")]
        HighQualityPrint,
        [Xml.XEnum("print")]
        Print,
        [Xml.XEnum("screen")]
        Screen,
    }
}
