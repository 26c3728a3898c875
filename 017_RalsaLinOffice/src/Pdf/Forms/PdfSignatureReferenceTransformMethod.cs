/*
 * Enumerates the transform methods that a signature reference dictionary can name; Unknown is 0
 * and carries a null name string.
 */
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	[ Obfuscation ]
	internal enum PdfSignatureReferenceTransformMethod
	{
		[ UsedImplicitly, PdfEnumName( null ) ]
		Unknown,
		[ UsedImplicitly ]
		DocMDP,
		[ UsedImplicitly ]
		FieldMDP,
		[ UsedImplicitly ]
		UR,
		[ UsedImplicitly ]
		UR3,
		[ UsedImplicitly ]
		Identity
	}
}
#pragma warning restore
