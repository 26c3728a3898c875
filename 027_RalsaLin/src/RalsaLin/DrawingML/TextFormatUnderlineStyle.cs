/*
 * Lists text underline styles, each tagged by Xml.XEnum with its DrawingML name. Most line styles
 * come as a pair, the second adding Heavy, as with dotted and dottedHeavy.
 */
using System;

namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum TextFormatUnderlineStyle
    {
        [Xml.XEnum("none")]
        None,
        [Xml.XEnum("sng")]
        Single,
        [Xml.XEnum("dbl")]
        Double,
        [Xml.XEnum("heavy")]
        Heavy,
        [Xml.XEnum("dotted")]
        Dotted,
        [Xml.XEnum("dottedHeavy")]
        DottedHeavy,
        [Xml.XEnum("dash")]
        Dash,
        [Xml.XEnum("dashHeavy")]
        DashHeavy,
        [Xml.XEnum("dashLong")]
        DashLong,
        [Xml.XEnum("dashLongHeavy")]
        DashLongHeavy,
        [Xml.XEnum("dotDash")]
        DotDash,
        [Xml.XEnum("dotDashHeavy")]
        DotDashHeavy,
        [Xml.XEnum("dotDotDash")]
        DotDotDash,
        [Xml.XEnum("dotDotDashHeavy")]
        DotDotDashHeavy,
        [Xml.XEnum("wavy")]
        Wavy,
        [Xml.XEnum("wavyHeavy")]
        WavyHeavy,
        /// <summary>
        /// The tag wavyDbl is abbreviated while the member spells out WavyDouble; Double near the
        /// top uses dbl the same way.
        /// </summary>
        [Xml.XEnum("wavyDbl")]
        WavyDouble,
        [Xml.XEnum("words")]
        Words,
    }
}
