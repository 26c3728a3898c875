using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Content.IO {
    /// <summary>
    /// Defines the settings applied to a PDF content writer.
    /// </summary>
    internal sealed class PdfContentWriterSettings : PdfWriterSettings {
        #region Fields

        /// <summary>
        /// Default compression threshold in bytes; buffered chunks smaller than this are stored
        /// without compression.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal const int MinCompressionSizeConstant = 256;

        #endregion

        #region Constructors

        /// <summary>
        /// Fixes LF as the line ending; the meaning of the other arguments is set by
        /// PdfWriterSettings.
        /// </summary>
        internal PdfContentWriterSettings() : base(PdfCharInfo.Lf, 7, true, true, false, true, false, false) { }

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets a flag indicating if an operation can be placed on a new line.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool NewLineOnOperation {
            // When true, operations are separated by line breaks; when false they are joined by
            // spaces only, which makes the output smaller.
            get;
            set;
        } = true;
        /// <summary>
        /// Gets or sets the minimim size of the content to trigger compression.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal int MinCompressionSize {
            // Copied chunks of this many bytes or more are compressed; setting it to zero
            // compresses every non-empty chunk.
            get;
            set;
        } = MinCompressionSizeConstant;

        #endregion
    }
}
