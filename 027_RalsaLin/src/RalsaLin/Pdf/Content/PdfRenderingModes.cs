/*
 * Combinable rendering flags, for example Fill | Clip = 5.
 */
using System;

namespace RalsaLin.Pdf.Content
{
	[Flags]
	internal enum PdfRenderingModes
	{
		None = 0,
		Fill = 1,
		Stroke = 2,
		Clip = 4,
		NoRendering = 8,
	}
}
