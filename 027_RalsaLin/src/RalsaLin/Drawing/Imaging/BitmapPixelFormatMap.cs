/*
 * Maps a source pixel format to a target format, and each target is wrapped with an optional
 * adjusting converter that the Add overloads build.
 */
using System.Collections.Generic;
using System.Drawing.Imaging;

namespace RalsaLin.Drawing.Imaging
{
	internal sealed class BitmapPixelFormatMap<TPixelFormatKey, TPixelFormatValue> :
		Dictionary<TPixelFormatKey, BitmapPixelFormatAdjusted<TPixelFormatValue>>
	{
		public void Add(TPixelFormatKey keyFormat, TPixelFormatValue valueFormat)
		{
			// Stores a null converter. A duplicate key throws, as Dictionary.Add does.
			base.Add(keyFormat, new BitmapPixelFormatAdjusted<TPixelFormatValue>(valueFormat, null));
		}

		public void Add(TPixelFormatKey keyFormat, TPixelFormatValue valueFormat, BitmapPixelFormatConverter adjustingConverter)
		{
			base.Add(keyFormat, new BitmapPixelFormatAdjusted<TPixelFormatValue>(valueFormat, adjustingConverter));
		}
	}
}
