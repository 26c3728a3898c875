using Color = RalsaLin.Drawing.Color;
namespace External.Rendering.DocumentObjectModel.Tables
{
	using System.Diagnostics;

	/// <summary>
	/// Represents the formatting information of a table.
	/// </summary>
	[DebuggerDisplay("AutoFit = {AutoFit}, CollapsedBorders = {CollapsedBorders}, "
		+ "Width = {Width}, Background = {Background}")]
	internal sealed class TableFormat
	{
		/// <summary>
		/// Gets or sets a value indicating whether the borders should be collapsed.
		/// </summary>
		public bool CollapsedBorders { get; set; }

		/// <summary>
		/// Gets the spacing between the individual cells.
		/// </summary>
		public double CellSpacing { get; set; }

		/// <summary>
		/// Gets or sets the borders of the table.
		/// </summary>
		public TableBorders Borders { get; set; }

		/// <summary>
		/// Gets or sets the padding of cells.
		/// </summary>
		public Padding CellPadding { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the columns widths are automatically adjusted.
		/// </summary>
		public bool AutoFit { get; set; }

		/// <summary>
		/// Gets or sets the width of the table.
		/// </summary>
		public Width Width { get; set; }

		/// <summary>
		/// Gets or sets the alignment of the table on its page.
		/// </summary>
		public ParagraphAlignment Alignment { get; set; }

		/// <summary>
		/// Gets or sets the indentation of the table from the left margin.
		/// </summary>
		public double LeftIndent { get; set; }

		/// <summary>
		/// Gets or sets a value indicating the background color of the whole table.
		/// </summary>
		public Color Background { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the columns run from right to left.
		/// </summary>
		public bool RightToLeft { get; set; }
	}
}
