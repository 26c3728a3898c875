/*
 * Describes pixel formats as packed integer codes and lists option bits that classify those
 * formats.
 */
using System;
using System.Buffers;
using RalsaLin.Document.Utilities;

namespace RalsaLin.Drawing.Imaging
{
    internal enum BitmapPixelFormat
    {
        /// <summary>
        /// Default is zero, so an unset pixel format reads as Default.
        /// </summary>
        Default = 0,
        BlackWhite = 0x101,
        Gray2 = 0x102,
        Gray4 = 0x104,
        Gray8 = 0x108,
        Gray16 = 0x80110,
        Indexed1 = 0x10201,
        Indexed2 = 0x10202,
        Indexed4 = 0x10204,
        Indexed8 = 0x10208,
        Rgb24 = 0x100318,
        Bgra32 = 0x20320,
        Pbgra32 = 0x60320,
        Rgb48 = 0x180330,
        Rgba64 = 0x1A0340,
        Prgba64 = 0x1E0340,
        Cmyk32 = 0x420,
    }

    /// <summary>
    /// The five options are single bits, so a format can carry several at once; for example,
    /// HasAlpha | Premultiplied is 6.
    /// </summary>
    [Flags]
    internal enum BitmapPixelFormatOptions
    {
        None = 0,
        Palettized = 1 << 0,
        HasAlpha = 1 << 1,
        Premultiplied = 1 << 2,
        Has16BitChannels = 1 << 3,
        RgbOrder = 1 << 4,
    }
}
