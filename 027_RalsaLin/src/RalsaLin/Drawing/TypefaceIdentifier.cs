/*
 * Lists text alignments and decoration line styles, with Left and Single as their zero defaults.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Drawing
{
    internal enum TextAlignment
    {
        Left,
        Right,
        Center,
        Justify
    }

    internal enum TextDecorationStyle
    {
        Single,
        Double,
        Wavy,
        WavyDouble,
    }
}
