namespace External.Rendering.DocumentObjectModel.Tables
{
	using System.Diagnostics;

	/// <summary>
	/// Represents the formatting information of a row.
	/// </summary>
	[DebuggerDisplay("Height = {Height}, IsHeader = {IsHeader}, IsBreakable = {IsBreakable}, "
		+ "BreakBefore = {BreakBefore}, KeepWithNext = {KeepWithNext}")]
	internal sealed class RowFormat
	{
		/// <summary>
		/// Gets or sets the height of the row.
		/// </summary>
		public RowHeight Height { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the row is part of the header.
		/// </summary>
		public bool IsHeader { get; set; }

		/// <summary>
		/// Gets  or sets a value indicating whether the row may be broken across two pages.
		/// </summary>
		public bool IsBreakable { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether a page break should be force before the row.
		/// </summary>
		public bool BreakBefore { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the row should be kept together with the next row.
		/// </summary>
		public bool KeepWithNext { get; set; }

		/// <summary>
		/// Sets the height of the row using a fluent API.
		/// </summary>
		/// <param name="height">The height of the row.</param>
		/// <returns>The current instance of the class.</returns>
		public RowFormat SetHeight(RowHeight height)
		{
			// Returning the same instance lets callers chain further setters; no copy of the
			// format is made.
			this.Height = height;
			return this;
		}
	}
}
