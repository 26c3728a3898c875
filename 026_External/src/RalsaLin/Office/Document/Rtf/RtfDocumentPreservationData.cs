/*
 * Carries a password hash as a plain string property that callers can get and set.
 */
namespace RalsaLin.Office.Document.Rtf
{
    internal sealed class RtfDocumentPreservationData {
        private string csb;
        public string PasswordHash { get; set; }
    }
}
