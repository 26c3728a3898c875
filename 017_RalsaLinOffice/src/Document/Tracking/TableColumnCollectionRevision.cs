/*
 * Stores a table's column list as it was before a tracked column change, and RevisionResolver
 * restores that list when the change is rejected.
 */
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.Tracking
{
	public class TableColumnCollectionRevision : Revision
	{
		private readonly TableColumnCollection columns = new TableColumnCollection();

		public TableColumnCollection Columns => columns;

		public TableColumnCollectionRevision()
			: base(RevisionType.FormatChange)
		{
		}
	}
}
