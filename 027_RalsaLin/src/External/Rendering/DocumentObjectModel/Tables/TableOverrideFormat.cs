namespace External.Rendering.DocumentObjectModel.Tables
{
	/// <summary>
	/// Represents the formatting information of a table header.
	/// </summary>
	internal sealed class TableOverrideFormat
	{
		/// <summary>
		/// Gets or sets the borders of the table header.
		/// </summary>
		public TableBorders Borders { get; set; }
	}
}
