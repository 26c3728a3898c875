/*
 * Represents a table column as a content visual with no text of its own. It holds a collection of
 * segment lines created with lineCount and reports its width rounded to whole units.
 */
using System;


namespace External.Fixed.StructureRecognition
{
	internal sealed class TableColumnVisual : ContentVisual
	{
		#region Instance Methods

		#region Constructors

		public TableColumnVisual(Rectangle bounds, int lineCount)
			: base(bounds)
		{
			Lines = new ReadOnlyVisualCollection<SegmentLineVisual>(lineCount);
		}

		#endregion

		#region Methods

		public override string ToText() => string.Empty;

		#endregion

		#endregion

		#region Instance Properties

		public double Width => Math.Round(Bounds.Width);

		public ReadOnlyVisualCollection<SegmentLineVisual> Lines { get; private set; }

		public override VisualType VisualType => VisualType.TableColumn;

		#endregion
	}
}
