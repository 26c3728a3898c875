/*
 * Represents a signature validation outcome through two shared instances, Valid and Invalid;
 * because the constructor is private, code outside the class can only use these two.
 */
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfSignatureValidationResult
	{
		#region Static Data

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfSignatureValidationResult Invalid= new PdfSignatureValidationResult(false);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfSignatureValidationResult Valid= new PdfSignatureValidationResult(true);
		
		#endregion

		#region Construction

		private PdfSignatureValidationResult(bool isValid)
		{
			IsValid= isValid;
		}

		#endregion

		#region Properties and Methods

		public bool IsValid { get; }

		public override string ToString()
		{
			// Formats as, for example, "IsValid: True".
			return string.Format(null, "IsValid: {0}", IsValid);
		}

		#endregion
	}
}
