namespace RalsaLin.Document
{
    /// <summary>
    /// Represents how a page in a document is laid out.
    /// </summary>
    internal class DocumentGrid
    {
        /// <summary>
        /// Character pitch of the document grid.
        /// </summary>
        public double? CharPitch { get; set; }

        /// <summary>
        /// Line pitch of the document grid.
        /// </summary>
        public double? LinePitch { get; set; }

        /// <summary>
        /// Type of document grid.
        /// </summary>
        public DocumentGridType Type { get; set; }
    }
}
