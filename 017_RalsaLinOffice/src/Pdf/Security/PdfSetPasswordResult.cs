/*
 * Reports the outcome of setting a password; NotSet is the default value 0.
 */
using System.Diagnostics.CodeAnalysis;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Security
{
	internal enum PdfSetPasswordResult
	{
		NotSet, Invalid, InvalidEncoding, Correct
	}
}
#pragma warning restore
