/*
 * Lists line end arrow shapes with their Xml.XEnum names.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum LineFormatDataArrowType
    {
        [Xml.XEnum("none")]
        NoArrow,
        /// <summary>
        /// Tags differ from member names: triangle is Arrow, while arrow is OpenArrow.
        /// </summary>
        [Xml.XEnum("triangle")]
        Arrow,
        [Xml.XEnum("arrow")]
        OpenArrow,
        [Xml.XEnum("stealth")]
        StealthArrow,
        [Xml.XEnum("diamond")]
        DiamondArrow,
        [Xml.XEnum("oval")]
        OvalArrow,
    }
}
