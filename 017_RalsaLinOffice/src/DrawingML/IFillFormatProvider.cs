/*
 * Supplies fill format data and resolves colors, with a separate data provider for each of solid,
 * pattern, gradient and picture fills.
 */
namespace RalsaLin.Office.DrawingML
{
	using Caching;

	interface IFillFormatProvider : IDataProvider<FillFormatData>, IFieldProvider<FillFormatData>, IColorContext
    {
		IDataProvider<SolidFillFormatData> SolidProvider { get; }
		
		IDataProvider<PatternFillFormatData> PatternProvider { get; }
		
		IDataProvider<GradientFillFormatData> GradientProvider { get; }
		
		IDataProvider<PictureFillFormatData> PictureProvider { get; }
	}
}
