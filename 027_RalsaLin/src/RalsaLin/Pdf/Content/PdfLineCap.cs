/*
 * Line caps Butt, Round and Square are numbered 0, 1 and 2.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal enum PdfLineCap
	{
		Butt,
		Round,
		Square
	}
}
