/*
 * Tiling patterns take value 0 and shading patterns take 1.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content.Patterns
{
    [Obfuscation]
	internal enum PdfPatternType
	{
		Tiling = 0,

		Shading = 1
	}
}
