/*
 * Provides text format data with nested providers for text fill, outline and underline fill, plus
 * a settable object Tag.
 */
using RalsaLin.Caching;

namespace RalsaLin.DrawingML
{
    interface ITextFormatProvider : IDataProvider<TextFormatData>, IFieldProvider<TextFormatData>
    {
        IFillFormatProvider FillProvider { get; }
        ILineFormatProvider OutlineProvider { get; }
        IFillFormatProvider UnderlineFillProvider { get; }

        object Tag { get; set; }
    }
}
