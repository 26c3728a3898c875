/*
 * Provides line format data and hands out nested providers for the line's fill and dash stops.
 */
using RalsaLin.Caching;

namespace RalsaLin.DrawingML
{
    interface ILineFormatProvider : IDataProvider<LineFormatData>, IFieldProvider<LineFormatData>
    {
        IFillFormatProvider FillProvider { get; }
        IDashStopCollectionProvider DashesProvider { get; }
    }
}
