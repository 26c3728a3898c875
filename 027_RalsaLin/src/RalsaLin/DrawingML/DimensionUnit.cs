/*
 * Lists the length units a dimension can be given in; it carries no XEnum tags.
 */
using System;

namespace RalsaLin.DrawingML
{
    enum DimensionUnit
    {
        Emu,
        Twip,
        Point,
        Pixel,
        Millimeter,
        Pica,
        Centimeter,
        Inch,
        DevicePixel,

        /// <summary>
        /// Each character-width member is Obsolete, so using it warns at build time.
        /// </summary>
        [Obsolete("Use RalsaLin.Spreadsheet column width methods instead.")]
        ZeroCharacterWidth256thPart,
        [Obsolete("Use RalsaLin.Spreadsheet column width methods instead.")]
        ZeroCharacterWidth,
        [Obsolete("Use RalsaLin.Spreadsheet column width methods instead.")]
        CharacterWidth,
    }
}
