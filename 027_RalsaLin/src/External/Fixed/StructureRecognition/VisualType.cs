using System;
using System.Security.Policy;
using System.Timers;
using External.Fixed.Content;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Type of visual objects
	/// </summary>
	internal enum VisualType
	{
		/// <summary>
		/// Text
		/// </summary>
		Text,

		/// <summary>
		/// Rectangle
		/// </summary>
		Rectangle,

		/// <summary>
		/// Image
		/// </summary>
		Image,

		/// <summary>
		/// Line
		/// </summary>
		Line,

		/// <summary>
		/// Paragraph
		/// </summary>
		Paragraph,

		/// <summary>
		/// Page
		/// </summary>
		Page,

		/// <summary>
		/// Section
		/// </summary>
		Section,

		/// <summary>
		/// Cluster
		/// </summary>
		Cluster,

		/// <summary>
		/// Segment
		/// </summary>
		Segment,

		/// <summary>
		/// Block
		/// </summary>
		Block,

		/// <summary>
		/// Table
		/// </summary>
		Table,

		/// <summary>
		/// Table column
		/// </summary>
		TableColumn,

		/// <summary>
		/// Table row
		/// </summary>
		TableRow,

		/// <summary>
		/// Table cell
		/// </summary>
		TableCell,

		/// <summary>
		/// Border line
		/// </summary>
		BorderLine,

		/// <summary>
		/// Single border
		/// </summary>
		SingleBorder,

		/// <summary>
		/// Multiple borders
		/// </summary>
		MultipleBorders
	} // VisualType
}
