namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Provides comparison methods for numbers (floating-point values).
    /// </summary>
    internal sealed class PdfDoubleComparer : DoubleComparer
    {
        /// <summary>
        /// Gets the system default comparer.
        /// </summary>
        /// <remarks>
        /// The instance returned by the Default property is sorted based on double values with precision 7 digits.
        /// </remarks>
        public static readonly PdfDoubleComparer Default = new PdfDoubleComparer(7);

        /// <summary>
        /// The digit count sets the precision used when comparing; the shared Default instance uses
        /// 7.
        /// </summary>
        private PdfDoubleComparer(int digits) : base(digits)
        {
        }
    }
}
