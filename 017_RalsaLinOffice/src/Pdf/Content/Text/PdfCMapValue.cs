namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    ///     Represents a value of a CMap indicating the number of bytes a code consists of and its mapped value.
    /// </summary>
    /// <typeparam name="T">The type of the value.</typeparam>
    internal struct PdfCMapValue<T>
    {
        /// <summary>
        /// The number of bytes the matched code took, so the caller can advance past it in the
        /// input.
        /// </summary>
        public int Length { get; private set; }
        public T Value { get; private set; }

        public PdfCMapValue(int length, T value)
            : this()
        {
            this.Length = length;
            this.Value = value;
        }
    }
}
