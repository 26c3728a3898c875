namespace RalsaLin.Document.Tables
{
    /// <summary>
    /// Defines table row height modes.
    /// </summary>
    public enum TableRowHeightRule
    {
        /// <summary>
        /// Specifies that the row height is automatically determined by Word.
        /// </summary>
        Auto,

        /// <summary>
        /// Specifies that the row height is at least a minimum specified value.
        /// </summary>
        AtLeast,

        /// <summary>
        /// Specifies that the row height is a specific value.
        /// </summary>
        Exact,
    }
}
