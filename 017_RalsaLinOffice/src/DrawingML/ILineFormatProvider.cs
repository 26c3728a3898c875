/*
 * Supplies line format data, with nested providers for the line's fill and dash stops.
 */
namespace RalsaLin.Office.DrawingML
{
	using Caching;

	interface ILineFormatProvider : IDataProvider<LineFormatData>, IFieldProvider<LineFormatData>
	{
		IFillFormatProvider FillProvider { get; }

		IDashStopCollectionProvider DashesProvider { get; }
	}
}
