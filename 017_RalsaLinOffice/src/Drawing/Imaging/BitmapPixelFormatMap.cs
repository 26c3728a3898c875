/*
 * Maps a key pixel format to a target format paired with an optional adjusting converter. The
 * first overload stores a null converter. Adding a duplicate key throws, following Dictionary.Add.
 */
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Drawing.Imaging;

internal sealed class BitmapPixelFormatMap<TPixelFormatKey, TPixelFormatValue> : Dictionary<TPixelFormatKey, BitmapPixelFormatAdjusted<TPixelFormatValue>>
{
    public void Add(TPixelFormatKey keyFormat, TPixelFormatValue valueFormat)
    {
        Add(keyFormat, new BitmapPixelFormatAdjusted<TPixelFormatValue>(valueFormat, null));
    }

    public void Add(TPixelFormatKey keyFormat, TPixelFormatValue valueFormat, BitmapPixelFormatConverter adjustingConverter)
    {
        Add(keyFormat, new BitmapPixelFormatAdjusted<TPixelFormatValue>(valueFormat, adjustingConverter));
    }
}
