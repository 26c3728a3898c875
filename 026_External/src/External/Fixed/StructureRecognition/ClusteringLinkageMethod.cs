namespace External.Fixed.StructureRecognition
{
    /// <summary>
    /// Describes the used cluster link method.
    /// </summary>
    internal enum ClusteringLinkageMethod
    {
        /// <summary>
        /// The single linkage method.
        /// (Is used to find out of elements or text of a cluster)
        /// </summary>
        SingleLinkage = 0,

        /// <summary>
        /// The complete linkage method.
        /// </summary>
        CompleteLinkage = 1,

        /// <summary>
        /// The average linkage method.
        /// </summary>
        AverageLinkage = 2,
    }
}
