/*
 * Names the crypt filters Identity and StdCF, with a nameless Unknown at zero.
 */
using System.Reflection;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Filters
{
	[Obfuscation]
	internal enum PdfCryptFilterName
	{
		[PdfEnumName(null)]
		Unknown = 0,

		Identity,
		StdCF
	}
}
