using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace RalsaLin.Document.Tables
{
	/// <summary>
	/// Represents a collection of <see cref="TableColumn"/> objects.
	/// </summary>
	public sealed class TableColumnCollection : Collection<TableColumn>
	{
		/// <summary>
		/// Create an instance of <see cref="TableColumnCollection"/> with zero elements.
		/// </summary>
		public TableColumnCollection() :
			base()
		{
		}

		/// <summary>
		/// Create an instance of <see cref="TableColumnCollection"/> containing the specified <see cref="TableColumn"/>.
		/// </summary>
		/// <param name="columns">An array of <see cref="TableColumn"/> objects.</param>
		public TableColumnCollection(params TableColumn[] columns) :
			base(new List<TableColumn>(columns))
		{
		}

		/// <summary>
		/// Inserts the specified <see cref="TableColumn"/> into the collection.
		/// </summary>
		/// <param name="index">Index number at which <see cref="TableColumn"/> will be inserted.</param>
		/// <param name="item"><see cref="TableColumn"/> to insert.</param>
		protected override void InsertItem(int index, TableColumn item)
		{
			// Add and Insert both route here, so they reject null columns.
			if (item == null)
				throw new ArgumentNullException("item");
			base.InsertItem(index, item);
		}

		/// <summary>
		/// Replaces <see cref="TableColumn"/> with a new <see cref="TableColumn"/> in the collection.
		/// </summary>
		/// <param name="index">Index number of <see cref="TableColumn"/> to replace.</param>
		/// <param name="item"><see cref="TableColumn"/> to insert.</param>
		protected override void SetItem(int index, TableColumn item)
		{
			// Indexer assignment routes here, so a column cannot be replaced with null.
			if (item == null)
				throw new ArgumentNullException("item");

			base.SetItem(index, item);
		}

		internal TableColumnCollection Clone()
		{
			// This is a deep copy. Each column is cloned, so changing widths in the result leaves
			// these columns untouched.
			var result = new TableColumnCollection();

			foreach (TableColumn column in this)
				result.Add(column.Clone());

			return result;
		}
	}
}
