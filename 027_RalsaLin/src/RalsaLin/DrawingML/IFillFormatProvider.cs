/*
 * Provides fill format data through the caching interfaces, acts as a color context, and exposes
 * one data provider per fill kind.
 */
using RalsaLin.Caching;

namespace RalsaLin.DrawingML
{
    interface IFillFormatProvider : IDataProvider<FillFormatData>, IFieldProvider<FillFormatData>, IColorContext
    {
        IDataProvider<SolidFillFormatData> SolidProvider { get; }
        IDataProvider<PatternFillFormatData> PatternProvider { get; }
        IDataProvider<GradientFillFormatData> GradientProvider { get; }
        IDataProvider<PictureFillFormatData> PictureProvider { get; }
    }
}
