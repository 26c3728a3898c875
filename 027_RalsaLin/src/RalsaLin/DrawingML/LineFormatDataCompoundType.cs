/*
 * Lists compound line styles from single to triple strokes, each tagged by Xml.XEnum with its
 * DrawingML name.
 */
using System;

namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum LineFormatDataCompoundType
    {
        [Xml.XEnum("sng")]
        Single,
        [Xml.XEnum("dbl")]
        Double,
        [Xml.XEnum("thickThin")]
        ThickThin,
        [Xml.XEnum("thinThick")]
        ThinThick,
        [Xml.XEnum("tri")]
        Triple,
    }
}
