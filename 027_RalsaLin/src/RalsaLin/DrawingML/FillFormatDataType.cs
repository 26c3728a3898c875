/*
 * Lists the fill kinds a shape can take, each tagged by Xml.XEnum with its DrawingML element name,
 * from noFill to grpFill.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum FillFormatDataType
    {
        [Xml.XEnum("noFill")]
        None,
        [Xml.XEnum("solidFill")]
        Solid,
        [Xml.XEnum("gradFill")]
        Gradient,
        [Xml.XEnum("blipFill")]
        Picture,
        [Xml.XEnum("pattFill")]
        Pattern,
        [Xml.XEnum("grpFill")]
        Group,
    }
}
