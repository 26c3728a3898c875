namespace RalsaLin.Office.Document.Security
{
    /// <summary>
    /// Specifies the commitment of a digital signature.
    /// </summary>
    public enum DigitalSignatureCommitmentType
    {
        /// <summary>
        /// The signer did not specify the nature of a commitment by choosing one of the standard commitment types.
        /// </summary>
        None,

        /// <summary>
        /// The signer has created or reviewed the signed data. The CommitmentTypeQualifier element is not populated for this enumeration.
        /// </summary>
        Created,

        /// <summary>
        /// The signer has approved the content of the signed data. The CommitmentTypeQualifier element is not populated for this enumeration.
        /// </summary>
        Approved,

        /// <summary>
        /// The signer has created or reviewed the signed data and has approved the content of the signed data. 
        /// The CommitmentTypeQualifier element is not populated for this enumeration.
        /// </summary>
        CreatedAndApproved
    }
}
