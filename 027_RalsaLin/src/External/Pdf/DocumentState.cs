namespace External.Pdf
{
    using System;

    /// <summary>
    /// Specifies the state of PdfDocument.
    /// </summary>
    [Flags]
    internal enum DocumentState
    {
        /// <summary>
        /// Indicates a newly created document.
        /// </summary>
        Created = 1,

        /// <summary>
        /// Indicates a document imported from PDF.
        /// </summary>
        Imported = 2,

        /// <summary>
        /// Indicates a disposed document.
        /// </summary>
        Disposed = 0x8000
    }
}
