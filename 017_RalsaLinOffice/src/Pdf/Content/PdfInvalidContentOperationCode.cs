namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Specifies code of <see cref="PdfInvalidContentOperationException"/> exception.
    /// </summary>
    internal enum PdfInvalidContentOperationCode
    {
        /// <summary>
        /// Indicates that an operation has invalid number of operands.
        /// </summary>
        InvalidNumberOfOperands,

        /// <summary>
        /// Indicates that an operation has at least one invalid operand type.
        /// </summary>
        InvalidOperandType,

        /// <summary>
        /// Indicates that an operation is invalid.
        /// </summary>
        InvalidOperation,

        /// <summary>
        /// Indicates that an operation has at least one operand value which is not allowed.
        /// </summary>
        InvalidOperandValue,

        /// <summary>
        /// Indicates that an operator is missing.
        /// </summary>
        MissingOperator
    }
}
