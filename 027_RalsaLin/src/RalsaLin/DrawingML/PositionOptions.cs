/*
 * Flag set of axes, each value tagged by Xml.XEnum.
 */
using System;

namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    [Flags]
    enum PositionOptions
    {
        [Xml.XEnum("none")]
        None = 0x00,
        [Xml.XEnum("x")]
        Horizontal = 0x01,
        [Xml.XEnum("y")]
        Vertical = 0x02,
        /// <summary>
        /// Both is 0x01 | 0x02 = 0x03, so testing the Horizontal bit also matches Both.
        /// </summary>
        [Xml.XEnum("xy")]
        Both = Horizontal | Vertical,
    }
}
