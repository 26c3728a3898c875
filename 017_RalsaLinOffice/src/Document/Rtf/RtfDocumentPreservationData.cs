/*
 * Carries one settable password hash string, null until something assigns it.
 */
namespace RalsaLin.Office.Document.Rtf
{
	internal sealed class RtfDocumentPreservationData
	{
		public string PasswordHash { get; set; }
	}
}
