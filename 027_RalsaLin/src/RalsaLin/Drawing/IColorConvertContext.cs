/*
 * Supplies the undercolor-removal and black-generation functions used in color conversion, each
 * mapping one double to another.
 */
using System;
using System.Buffers;
using System.Windows.Media;
using RalsaLin.Document.Utilities;

namespace RalsaLin.Drawing
{
    internal interface IColorConvertContext
    {
        Func<double, double> UndercolorRemoval { get; }
        Func<double, double> BlackGeneration { get; }
    }
}
