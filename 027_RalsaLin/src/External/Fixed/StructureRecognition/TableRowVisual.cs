/*
 * Represents a table row whose children are cells. It also holds a separate collection of segment
 * blocks created with the column count, and reports its height rounded to whole units.
 */
using System;


namespace External.Fixed.StructureRecognition
{
	internal sealed class TableRowVisual : ContainerVisual<TableCellVisual>
	{
		#region Instance Methods

		#region Constructors

		public TableRowVisual(Rectangle bounds, int columnCount)
		{
			Bounds = bounds;
			Blocks = new ReadOnlyVisualCollection<SegmentBlockVisual>(columnCount);
		}

		#endregion

		#endregion

		#region Instance Properties

		public double Height => Math.Round(Bounds.Height);

		public ReadOnlyVisualCollection<SegmentBlockVisual> Blocks { get; private set; }

		public override VisualType VisualType => VisualType.TableRow;

		#endregion
	}
}
