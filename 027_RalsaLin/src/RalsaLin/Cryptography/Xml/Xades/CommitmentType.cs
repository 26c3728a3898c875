/*
 * Commitment kinds for a XAdES signature: created, approved, both, or none.
 */
namespace RalsaLin.Cryptography.Xml.Xades {
	internal enum CommitmentType {
		None,
		Created,
		Approved,
		CreatedAndApproved
	}
}
