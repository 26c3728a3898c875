/*
 * Names the DrawingML color transforms, each tagged by Xml.XEnum with its element name. Most come
 * in threes per channel: a plain value, an Off variant and a Mod variant, as with alpha, alphaOff
 * and alphaMod, and likewise for hue, sat, lum, red, green and blue.
 */
namespace RalsaLin.DrawingML
{
    [global::System.Reflection.Obfuscation]
    enum ColorTransformDataType
    {
        /// <summary>
        /// The first five members act on the color as a whole and have no Off or Mod companions,
        /// and neither do Gamma and InvGamma at the end.
        /// </summary>
        [Xml.XEnum("tint")]
        Tint,
        [Xml.XEnum("shade")]
        Shade,
        [Xml.XEnum("comp")]
        Comp,
        [Xml.XEnum("inv")]
        Inv,
        [Xml.XEnum("gray")]
        Gray,
        [Xml.XEnum("alpha")]
        Alpha,
        [Xml.XEnum("alphaOff")]
        AlphaOff,
        [Xml.XEnum("alphaMod")]
        AlphaMod,
        [Xml.XEnum("hue")]
        Hue,
        [Xml.XEnum("hueOff")]
        HueOff,
        [Xml.XEnum("hueMod")]
        HueMod,
        [Xml.XEnum("sat")]
        Sat,
        [Xml.XEnum("satOff")]
        SatOff,
        [Xml.XEnum("satMod")]
        SatMod,
        [Xml.XEnum("lum")]
        Lum,
        [Xml.XEnum("lumOff")]
        LumOff,
        [Xml.XEnum("lumMod")]
        LumMod,
        [Xml.XEnum("red")]
        Red,
        [Xml.XEnum("redOff")]
        RedOff,
        [Xml.XEnum("redMod")]
        RedMod,
        [Xml.XEnum("green")]
        Green,
        [Xml.XEnum("greenOff")]
        GreenOff,
        [Xml.XEnum("greenMod")]
        GreenMod,
        [Xml.XEnum("blue")]
        Blue,
        [Xml.XEnum("blueOff")]
        BlueOff,
        [Xml.XEnum("blueMod")]
        BlueMod,
        [Xml.XEnum("gamma")]
        Gamma,
        [Xml.XEnum("invGamma")]
        InvGamma,
    }
}
