/*
 * Lists strikethrough styles, tagged noStrike, sngStrike and dblStrike by Xml.XEnum.
 */
using System;

namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum TextFormatStrikethroughType
    {
        [Xml.XEnum("noStrike")]
        None,
        [Xml.XEnum("sngStrike")]
        Single,
        [Xml.XEnum("dblStrike")]
        Double,
    }
}
