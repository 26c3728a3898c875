/*
 * Format-part flags; Device is 16 | 32 = 48, and All is 2 | 4 | 8 | 16 | 32 = 62, which leaves out
 * Opacity and every flag from 64 up.
 */
using System;

namespace RalsaLin.Pdf.Content
{
	[Flags]
	internal enum PdfContentFormatTypes
	{
		None = 0,
		Opacity = 1,
		Fill = 2,
		Stroke = 4,
		Text = 8,
		DeviceIndependent = 16,
		DeviceDependent = 32,
		Device = 48,
		All = 62,
		SoftMask = 64,
		TransparencyGroupAlphaConstant = 128,
		NonStrokeColorSpace = 256,
		StrokeColorSpace = 512,
	}
}
