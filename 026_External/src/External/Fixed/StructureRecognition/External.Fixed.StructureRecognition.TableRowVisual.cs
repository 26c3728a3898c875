/*
 * Represents a table row as a container of cell visuals whose height is read from its bounds. The
 * constructor requires at least one column and builds one empty-bounds cell per column in a local
 * array.
 */
using External.Fixed.Structure;
using System.Runtime.CompilerServices;
using System.Windows;

namespace External.Fixed.StructureRecognition
{
    using System.Windows.Media;

#pragma warning disable 618
    /// <summary>
    /// Represents visual of table row.
    /// </summary>
    internal sealed class TableRowVisual : ContainerVisual<TableCellVisual>
    {
        public ReadOnlyVisualCollection<SegmentBlockVisual> Blocks
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public TableRowVisual(Rectangle bounds, int columnCount)
            : base(bounds)
        {
            // A columnCount of zero or less throws before any cells are built.
            BoundaryCheck.ArgumentOutOfRange(columnCount > 0, "columnCount");

            TableCellVisual[] tableCells = new TableCellVisual[columnCount];

            for (int i = 0; i < columnCount; ++i)
            {
                // Each cell starts with a default rectangle and a fresh identifier from the cell
                // constructor; its spans stay zero until set.
                tableCells[i] = new TableCellVisual(new Rectangle());
            }
        }

        public override VisualType VisualType
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return StructureRecognition.VisualType.TableRowVisual; }
        }
        /// <summary>
        /// Read from Bounds on each call, so it follows any later change to the row's rectangle.
        /// </summary>
        public double Height
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                Rectangle bounds = this.Bounds;
                return bounds.Height;
            }
        }
    }
}
