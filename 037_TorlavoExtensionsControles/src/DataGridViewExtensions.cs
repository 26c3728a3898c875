using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace Torlavo.ExtensionsControles
{
    /// <summary>
    /// Extensions for DataGridView row selection and text filtering.
    /// </summary>
    public static class DataGridViewExtensions
    {
        /// <summary>
        /// Returns null when the grid is null or no full row is selected; selected cells alone do
        /// not count.
        /// </summary>
        public static DataGridViewRow FirstSelectedRow( this DataGridView target )
        {
            return target?.SelectedRows.OfType<DataGridViewRow>().FirstOrDefault( );
        }

        /// <summary>
        /// Filters the DataGridView by rendering rows visible or invisible, depending on a filter applied to all their
        /// cells value.
        /// </summary>
        /// <param name="dtgv">The target DataGridView.</param>
        /// <param name="filter">The filter to apply, case-insensitive.</param>
        public static void FilterRows( this DataGridView dtgv, string filter )
        {
            // A null or blank filter makes every row visible again.
            filter = (filter ?? "").Trim().ToLower();

            // Suspend binding so the row at the currency manager's position may be hidden
            CurrencyManager cm = dtgv.DataSource != null
                ? dtgv.BindingContext?[ dtgv.DataSource, dtgv.DataMember ] as CurrencyManager
                : null;
            cm?.SuspendBinding( );

            foreach( DataGridViewRow row in dtgv.Rows )
            {
                // The new-row placeholder cannot be hidden and stays visible.
                if( row.IsNewRow )
                    continue;

                if( string.IsNullOrEmpty( filter ) )
                {
                    row.Visible = true;
                    continue;
                }

                bool found = false;
                foreach( DataGridViewCell cell in row.Cells )
                {
                    // Cells are matched through their displayed string value; any one matching
                    // cell keeps the row visible.
                    if( cell.Value != null && ContainsIgnoreAccents( cell.Value.ToString(), filter ) )
                    {
                        found = true;
                        break;
                    }
                }

                row.Visible = found;
            }

            cm?.ResumeBinding( );
        }

        /// <summary>
        /// Returns true if the source string contains the filter, ignoring case and accents.
        /// </summary>
        /// <param name="source">Source string.</param>
        /// <param name="filter">Filter.</param>
        private static bool ContainsIgnoreAccents( string source, string filter )
        {
            // IgnoreNonSpace ignores diacritics, so "ecole" matches "École".
            return CultureInfo.InvariantCulture.CompareInfo.IndexOf( source,
                                                                     filter,
                                                                     CompareOptions.IgnoreCase
                                                                     | CompareOptions.IgnoreNonSpace )
                 >= 0;
        }
    }
}
