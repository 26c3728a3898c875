/*
 * Supplies text format data, with nested providers for fill, outline and underline fill, plus a
 * settable Tag.
 */
namespace RalsaLin.Office.DrawingML
{
	using Caching;

	interface ITextFormatProvider : IDataProvider<TextFormatData>, IFieldProvider<TextFormatData>
    {
		IFillFormatProvider FillProvider { get; }

		ILineFormatProvider OutlineProvider { get; }

		IFillFormatProvider UnderlineFillProvider { get; }

		object Tag { get; set; }
	}
}
