/*
 * Represents a whole table: rows are its children, and the column, line and segment-block
 * collections start empty. SetSpaceIndent places the table within the available bounds, choosing
 * Start, Center or End by comparing its left and right margins, and keeps a left indent only for
 * Start. Normalize then rounds that indent. Borders are created on first use with the outer sides
 * plus the inside horizontal and vertical lines.
 */
using System;
using System.Diagnostics;

using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
	internal sealed class TableVisual : ContainerVisual<TableRowVisual>, IBlockVisual
	{
		#region Instance Fields

#pragma warning disable 414, 169

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] MultipleBordersVisual borders;

#pragma warning restore 414, 169

		#endregion

		#region Instance Methods

		#region Constructors

		public TableVisual()
		{
			Lines = new VisualCollection<SegmentLineVisual>();
			Columns = new VisualCollection<TableColumnVisual>();
			Blocks = new VisualCollection<SegmentBlockVisual>();
			// Center remains the alignment until SetSpaceIndent runs.
			Alignment = Align.Center;
		}

		#endregion

		#region Methods

		public void SetSpaceIndent(Rectangle availableBounds)
		{
			Alignment = CalculateAlignment(availableBounds.Left, availableBounds.Right, Bounds.Left, Bounds.Right);
			// For example, with available bounds 50..550 and a table spanning 60..400, the margins
			// are 10 and 150, giving Start with an indent of 10. Center and End keep an indent of
			// 0.
			LeftIndent = Alignment == Align.Start ? Bounds.Left - availableBounds.Left : 0;
		}

		public override void Normalize() => LeftIndent = Math.Round(LeftIndent);

		/// <summary>
		/// Margins within the tolerance count as equal and center the table. This tolerance is
		/// wider than the one a cell uses for vertical alignment.
		/// </summary>
		static Align CalculateAlignment(double totalLeft, double totalRight, double left, double right)
		{
			var leftDistance = left - totalLeft;

			var rightDistance = totalRight - right;

			var ignoreDistance = 14.173228346456694;

			var result = DoubleComparer.Compare(leftDistance, rightDistance, ignoreDistance);
			if (result == 0)
			{
				return Align.Center;
			}
			else
			{
				return result < 0 ? Align.Start : Align.End;
			}
		}

		#endregion

		#endregion

		#region Instance Properties

		public double Width => Math.Round(Bounds.Width);

		public VisualCollection<TableColumnVisual> Columns { get; private set; }

		public Align Alignment { get; set; }

		public double LeftIndent { get; set; }

		public VisualCollection<SegmentLineVisual> Lines { get; private set; }

		public MultipleBordersVisual Borders => borders ?? (borders = new MultipleBordersVisual(supportedBorderTypes));

		public VisualCollection<SegmentBlockVisual> Blocks { get; private set; }

		public override VisualType VisualType => VisualType.Table;

		#endregion

		#region Class Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly SingleBorderType[] supportedBorderTypes = {
            SingleBorderType.Top,
            SingleBorderType.Left,
            SingleBorderType.Bottom,
            SingleBorderType.Right,
            SingleBorderType.InsideHorizontal,
            SingleBorderType.InsideVertical
        };

		#endregion
	}
}
