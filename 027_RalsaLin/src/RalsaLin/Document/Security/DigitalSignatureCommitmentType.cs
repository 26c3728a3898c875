/*
 * Lists what a digital signature commits to, with None as the zero default.
 */
namespace RalsaLin.Document.Security
{
    public enum DigitalSignatureCommitmentType
    {
        None,
        Created,
        Approved,
        CreatedAndApproved,
    }
}
