/*
 * Holds an optional title and description for a table, reports when neither is set, and copies
 * both into a new instance.
 */
using System.Diagnostics;

namespace RalsaLin.Office.Document.Tables
{
    public sealed class TableMetadata
    {
        internal TableMetadata()
        {
        }

        
        public string Title
        {
            get;
            set;
        }

        
        public string Description
        {
            get;
            set;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                // Null and empty strings both count as unset; only when both are unset is the
                // metadata empty.
                return string.IsNullOrEmpty(Title)
                    && string.IsNullOrEmpty(Description);
            }
        }

        internal TableMetadata Clone()
        {
            return new TableMetadata
            {
                Title = Title,
                Description = Description
            };
        }
    }
}
