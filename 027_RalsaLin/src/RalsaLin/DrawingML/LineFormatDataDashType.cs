/*
 * Lists preset line dash styles, each tagged by Xml.XEnum with its DrawingML name.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum LineFormatDataDashType
    {
        [Xml.XEnum("solid")]
        Solid,
        [Xml.XEnum("dot")]
        Dot,
        [Xml.XEnum("dash")]
        Dash,
        [Xml.XEnum("dashDot")]
        DashDot,
        [Xml.XEnum("lgDash")]
        LongDash,
        [Xml.XEnum("lgDashDot")]
        LongDashDot,
        [Xml.XEnum("lgDashDotDot")]
        LongDashDotDot,
        /// <summary>
        /// The sys tags map to differently named members: sysDot is RoundDot and sysDash is
        /// SquareDot.
        /// </summary>
        [Xml.XEnum("sysDot")]
        RoundDot,
        [Xml.XEnum("sysDash")]
        SquareDot,
        [Xml.XEnum("sysDashDot")]
        SystemDashDot,
        [Xml.XEnum("sysDashDotDot")]
        SystemDashDotDot,
        [Xml.XEnum("")]
        Custom,
    }
}
