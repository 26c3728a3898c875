/*
 * Carries a password hash string for an RTF document.
 */
namespace RalsaLin.Document.Rtf
{
    internal sealed class RtfDocumentPreservationData
    {
        public string PasswordHash
        {
            set;
            get;
        }
    }
}
