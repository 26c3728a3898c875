/*
 * Provides a dash stop collection through the caching interfaces, plus a settable nullable dash
 * type.
 */
using RalsaLin.Caching;

namespace RalsaLin.DrawingML
{
    interface IDashStopCollectionProvider : IDataProvider<ValueTypeCollection<DashStop>>, IFieldProvider<ValueTypeCollection<DashStop>>
    {
        LineFormatDataDashType? DashType { get; set; }
    }
}
