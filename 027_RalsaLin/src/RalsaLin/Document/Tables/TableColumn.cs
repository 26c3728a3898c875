namespace RalsaLin.Document.Tables
{
	/// <summary>
	/// Represents a table column.
	/// </summary>
	public sealed class TableColumn
	{
		double preferredWidth;

		/// <summary>
		/// Create a default instance of <see cref="TableColumn"/>.
		/// </summary>
		public TableColumn()
		{
		}

		/// <summary>
		/// Create an instance of <see cref="TableColumn"/> with the specified preferred width.
		/// </summary>
		/// <param name="preferredWidth">Preferred width.</param>
		public TableColumn(double preferredWidth)
		{
			PreferredWidth = preferredWidth;
		}

		/// <summary>
		/// Gets or sets the preferred width of a table column in points.
		/// </summary>
		/// <remarks>
		/// The initial value is <b>0</b>.
		/// </remarks>
		public double PreferredWidth
		{
			get { return preferredWidth; }
			set
			{
				if (value < 0)
					throw new System.ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreaterOrEqual(0));

				preferredWidth = value;
			}
		}

		internal TableColumn Clone()
		{
			// The copy carries only the preferred width.
			return new TableColumn(PreferredWidth);
		}

		internal void Merge(TableColumn other)
		{
			if (other == null)
				return;

			// Merge fills only an unset width. Zero counts as unset, so a width of 0 is taken from
			// other, and a null other leaves this column unchanged.
			if (PreferredWidth == 0.0)
				PreferredWidth = other.PreferredWidth;
		}
	}
}
