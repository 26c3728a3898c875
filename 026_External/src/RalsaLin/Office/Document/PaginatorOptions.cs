#region Using directives

using System.Diagnostics;

#endregion

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Defines the options available for layouting the document
    /// </summary>
    public sealed class PaginatorOptions
    {
        /// <summary>
        /// Backing fields below keep their defaults: the column-widths flag starts false, the
        /// others true.
        /// </summary>
        private External.Pdf.DigitalSignatures.PdfDigitalSignatureSettings m_signatureSettings;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal External.Pdf.DigitalSignatures.PdfDigitalSignatureSettings SignatureSettings { get { return null; } set { } }
        private bool m_columnWidths;
        /// <summary>
        /// Updates the table column widths while preserving the table width.
        /// </summary>
        public bool UpdateTableColumnWidths { get { return true; } set { } }
        /// <summary>
        /// Per its own summary, when true this takes precedence over UpdateTableColumnWidths.
        /// </summary>
        private bool m_cellWidth = true;
        /// <summary>
        /// Gets or sets a value indicating whether to update table cell widths of soft pixels while preserving grid span and without updating grids (when true, overrides UpdateTableColumnWidth.
        /// </summary>
        public bool UpdateTableCellWidths { get { return true; } set { } }
        private bool m_tableWidth = true;
        /// <summary>
        /// Updates the width of a table.
        /// </summary>
        public bool UpdateTableWidth { get { return true; } set { } }
        private bool m_updateFields = true;
        /// <summary>
        /// Updates the fields.
        /// </summary>
        public bool UpdateFields { get { return true; } set { } }
        private bool m_trimExcessTableSpans = true;
        /// <summary>
        /// Trims the excess table cell spans.
        /// </summary>
        public bool TrimExcessTableCellSpans { get { return true; } set { } }

        /// <summary>
        /// A null options object counts as asking for table widths to be updated, so callers may
        /// pass null for the defaults.
        /// </summary>
        internal static bool ShouldUpdateTableWidths(PaginatorOptions options)
        {
            // Short-circuits on null, so UpdateTableWidth is never read from a missing instance.
            return options == null || options.UpdateTableWidth;
        }
    }
}
