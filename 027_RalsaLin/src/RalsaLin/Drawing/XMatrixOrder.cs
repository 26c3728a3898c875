namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the order in which a new transformation is applied.
    /// </summary>
    internal enum XMatrixOrder
    {
        /// <summary>
        /// The new operation is applied before the old operation.
        /// </summary>
        Prepend,

        /// <summary>
        /// The new operation is applied after the old operation.
        /// </summary>
        Append,
    }
}
