/*
 * Flags for matrix kinds: Identity sets no flag, and TranslationScaling is Translation | Scaling,
 * 1 | 2 = 3.
 */
using System;
using System.Reflection;

namespace RalsaLin.Pdf.Content.Matrices
{
	[Flags]
	[Obfuscation]
	internal enum PdfMatrixTypes
	{
		Identity = 0,
		Translation = 1,
		Scaling = 2,
		TranslationScaling = 3,
		Unknown = 4
	}
}
