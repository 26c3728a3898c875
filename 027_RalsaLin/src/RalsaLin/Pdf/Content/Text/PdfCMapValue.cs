using System;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// Represents a value and its code length.
    /// </summary>
    /// <typeparam name="T">The type of the value.</typeparam>
    internal struct PdfCMapValue<T>
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfCMapValue{T}"/> struct.
        /// </summary>
        /// <param name="length">The length.</param>
        /// <param name="value">The value.</param>
        public PdfCMapValue(Int32 length, T value)
        {
            // Length is the number of code bytes consumed to reach the value, so a decoder can
            // advance by it.
            this.Length = length;
            this.Value = value;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the length in bytes of the code to point the value.
        /// </summary>
        public Int32 Length { get; }

        /// <summary>
        /// Gets the value which the specified code is mapped.
        /// </summary>
        public T Value { get; }

        #endregion
    }
}
