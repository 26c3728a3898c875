/*
 * Supplies dash stops plus a nullable, settable dash type for them.
 */
namespace RalsaLin.Office.DrawingML
{
	using System;
	using Caching;

	interface IDashStopCollectionProvider : IDataProvider<ValueTypeCollection<DashStop>>, IFieldProvider<ValueTypeCollection<DashStop>>
    {
		Nullable<LineFormatDataDashType> DashType { get; set; }
	}
}
