using System;
using System.Linq;
using System.Windows.Forms;

namespace Torlavo.ExtensionsControles
{
    /// <summary>
    /// Contains extension methods for DataGridView and its rows.
    /// </summary>
    public static class DataGridViewExtensions
    {
        /// <summary>  
        /// Returns the first selected DataGridViewRow, or null if there is no selection.  
        /// </summary>  
        /// <param name="target">The DataGridView from which to retrieve the selected row.</param>  
        /// <returns>The first DataGridViewRow in Selection, or null if none selected.</returns>  
        public static DataGridViewRow FirstSelectedRow(this DataGridView target)
        {
            if (target is null)
            {
                throw new ArgumentNullException(nameof(target));
            }

            // Rows are searched by index, so the first selected row found is the first one in the grid.  
            int index = target.Rows.GetFirstRow(DataGridViewElementStates.Selected);
            return index >= 0 ? target.Rows[index] : null;
        }

        /// <summary>
        /// Filters DataGridView rows based on a provided filter text.
        /// Rows not matching the filter are hidden.
        /// </summary>
        /// <param name="dtgv">The DataGridView to filter.</param>
        /// <param name="filter">Filter text, case-insensitive and accent-insensitive.</param>
        public static void FilterRows(this DataGridView dtgv, string filter)
        {
            // Convert the search filter once (avoid double conversion in ContainsIgnoreAccents)
            string filtre = filter.RemoveAccent().ToLower();

            // Suspend binding so the row at the currency manager's position may be hidden
            CurrencyManager cm = dtgv.DataSource != null
                ? dtgv.BindingContext?[dtgv.DataSource, dtgv.DataMember] as CurrencyManager
                : null;
            cm?.SuspendBinding();

            // Show all DataGridView rows before applying the filter
            for (int L = 0; L < dtgv.Rows.Count; L++)
                dtgv.Rows[L].Visible = true;

            // Apply the filter on each DataGridView row
            for (int i = 0; i < dtgv.Rows.Count; i++)
            {
                var currentRow = dtgv.Rows[i];
                // The new-row placeholder stays visible and is never hidden by the filter.
                if (currentRow.IsNewRow)
                    continue;

                // A) Combine all cell values into one searchable string
                var combinedRowText = string.Join(" ", currentRow.Cells
                    .Cast<DataGridViewCell>()
                    .Where(c => c.Visible && // exclude hidden columns
                               c.Value != null)
                    .Select(c => c.Value.ToString()));

                // B) Hide or show row based on match
                bool match = ContainsIgnoreAccents(combinedRowText, filtre);
                // An empty filter matches every row, since every string contains "".
                currentRow.Visible = match;
            }

            cm?.ResumeBinding();
        }

        /// <summary>
        /// Checks if a source string contains a filter text, ignoring case and accents.
        /// </summary>
        /// <param name="source">Source string to search in.</param>
        /// <param name="filtre">Filter text (not accent-processed yet).</param>
        /// <returns>True if the filter is found in the source.</returns>
        private static bool ContainsIgnoreAccents(string source, string filtre)
        {
            string s = source.Trim()
                             .RemoveAccent()    // must already replace é->e, etc.
                             .ToLower();
            // The filter is normalized again here, so any value passed in is handled the same way
            // whether or not it was prepared already.
            string f = filtre.Trim()
                             .RemoveAccent()
                             .ToLower();

            return s.Contains(f);
        }
    }
}
