/*
 * Holds a table's optional title and description; IsEmpty is true only when both are null or
 * empty, and Clone copies both strings into a new instance.
 */
namespace RalsaLin.Document.Tables
{
    public sealed class TableMetadata
    {
        public string Title { get; set; }

        public string Description { get; set; }

        internal TableMetadata()
        {
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get { return string.IsNullOrEmpty(Title) && string.IsNullOrEmpty(Description); }
        }

        internal TableMetadata Clone()
        {
            return new TableMetadata() { Title = Title, Description = Description };
        }
    }
}
