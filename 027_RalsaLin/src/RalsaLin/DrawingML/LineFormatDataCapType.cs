/*
 * Lists line cap styles with their short Xml.XEnum names: sq, rnd and flat.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum LineFormatDataCapType
    {
        [Xml.XEnum("sq")]
        Square,
        [Xml.XEnum("rnd")]
        Round,
        [Xml.XEnum("flat")]
        Flat,
    }
}
