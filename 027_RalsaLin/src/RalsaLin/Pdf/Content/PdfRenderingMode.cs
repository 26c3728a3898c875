/*
 * Text rendering modes; values 4 to 7 are values 0 to 3 plus 4, adding clipping, so Clip (7) is
 * None (3) plus clipping.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal enum PdfRenderingMode 
	{
		Fill = 0,
		Stroke = 1,
		FillStroke = 2,
		None = 3,
		FillClip = 4,
		StrokeClip = 5,
		FillStrokeClip = 6,
		Clip = 7
	}
}
