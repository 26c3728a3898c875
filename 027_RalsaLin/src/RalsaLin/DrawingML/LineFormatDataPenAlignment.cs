/*
 * Lists pen alignments, tagged ctr for Center and in for Inset.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum LineFormatDataPenAlignment
    {
        [Xml.XEnum("ctr")]
        Center,
        [Xml.XEnum("in")]
        Inset,
    }
}
