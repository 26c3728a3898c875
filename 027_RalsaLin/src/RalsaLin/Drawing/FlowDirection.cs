/*
 * Gives the two text flow directions, with LeftToRight as the zero default.
 */
namespace RalsaLin.Drawing
{
    internal enum FlowDirection
    {
        LeftToRight,
        RightToLeft,
    }
}
