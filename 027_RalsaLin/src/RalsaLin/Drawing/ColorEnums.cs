/*
 * Declares the small drawing enums for color rendering and color spaces, fill rules, pen caps and
 * joins, and font style bits.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Drawing
{
    internal enum ColorRenderingIntent : byte
    {
        Perceptual,
        RelativeColorimetric,
        Saturation,
        AbsoluteColorimetric,
        ColorSaturation,
        ColorImage,
    }

    internal enum ColorSpaceType
    {
        Gray,
        Indexed,
        Rgb,
        Cmyk,
        LinearGradient,
    }

    internal enum FillRule { EvenOdd, Nonzero }

    internal enum PenLineCap
    {
        Flat,
        Round,
        Square,
    }

    internal enum PenLineJoin
    {
        Miter,
        Round,
        Bevel,
    }

    /// <summary>
    /// BoldItalicSimulation, with value 3, equals BoldSimulation | ItalicSimulation.
    /// </summary>
    [Flags]
    internal enum StyleSimulations
    {
        None = 0,
        BoldSimulation = 1,
        ItalicSimulation = 2,
        BoldItalicSimulation = 3,
    }

    /// <summary>
    /// These bits combine, so Bold | Underline gives 5; BoldItalic is the named form of 1 | 2.
    /// </summary>
    [Flags]
    internal enum Win32FontStyle
    {
        Regular = 0,
        Bold = 1,
        Italic = 2,
        BoldItalic = 3,
        Underline = 4,
        Strikeout = 8,
        DoubleStrikeout = 16,
    }
}
