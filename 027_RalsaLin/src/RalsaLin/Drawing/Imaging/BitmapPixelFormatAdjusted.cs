/*
 * Pairs a pixel format with an optional adjusting converter and its counterpart, computed once at
 * construction.
 */
namespace RalsaLin.Drawing.Imaging;

internal readonly struct BitmapPixelFormatAdjusted<TPixelFormat>
{
    public readonly TPixelFormat PixelFormat;
    public readonly BitmapPixelFormatConverter? AdjustingConverter;
    public readonly BitmapPixelFormatConverter? RevertingConverter;

    public BitmapPixelFormatAdjusted(TPixelFormat pixelFormat, BitmapPixelFormatConverter? adjustingConverter)
    {
        PixelFormat = pixelFormat;
        AdjustingConverter = adjustingConverter;
        // Stays null when there is no adjusting converter.
        RevertingConverter = adjustingConverter?.GetCounterpart();
    }

    public override string ToString()
    {
        var result = PixelFormat!.ToString();
        if (AdjustingConverter is not null)
            result += " adjusted with " + AdjustingConverter;
        return result;
    }
}
