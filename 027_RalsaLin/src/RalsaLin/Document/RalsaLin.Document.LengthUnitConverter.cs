/*
 * Converts a length between units by going through points with DimensionUnitConverter. unitIndices
 * is indexed by the integer value of LengthUnit and gives the unit index that converter expects.
 */
using RalsaLin.DrawingML;
using System.Diagnostics;

namespace RalsaLin.Document;

public static class LengthUnitConverter
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly int[] unitIndices = new int[]
    {
        2,
        3,
        7,
        4,
        6,
        5,
        1,
        0
    };

    public static double Convert(double length, LengthUnit sourceUnit, LengthUnit destinationUnit)
    {
        // Equal units return the input unchanged, with no round trip through points.
        if (destinationUnit == sourceUnit)
        {
            return length;
        }
        return DimensionUnitConverter.FromPoint(DimensionUnitConverter.ToPoint(length, unitIndices[(int)sourceUnit]), unitIndices[(int)destinationUnit]);
    }
}
