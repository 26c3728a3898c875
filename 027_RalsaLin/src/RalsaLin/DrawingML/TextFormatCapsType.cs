/*
 * Lists text capitalization modes none, small and all, tagged by Xml.XEnum.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum TextFormatCapsType
    {
        [Xml.XEnum("none")]
        None,
        [Xml.XEnum("small")]
        Small,
        [Xml.XEnum("all")]
        All,
    }
}
