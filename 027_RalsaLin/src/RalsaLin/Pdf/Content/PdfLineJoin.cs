/*
 * Line joins Miter, Round and Bevel are numbered 0, 1 and 2.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
	internal enum PdfLineJoin
	{
		Miter,
		Round,
		Bevel
	}
}
