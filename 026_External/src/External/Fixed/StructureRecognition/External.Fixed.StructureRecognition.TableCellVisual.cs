/*
 * Models one table cell as a block container holding child visuals plus a borders visual that is
 * created only when first needed. The span setters reject values below one. The vertical alignment
 * setter accepts only Start, End or Center. Reading Borders the first time builds a borders visual
 * with an empty rectangle and the six supported sides, then appends it to the child visuals.
 * SetCellFormatting then copies the cell's current bounds onto that visual before delegating
 * formatting to it, so the cell bounds should be final before that call. Blocks reports only the
 * children that implement IBlockVisual.
 */
using External.Fixed.Content;
using External.Fixed.Structure;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Media;

namespace External.Fixed.StructureRecognition
{
    /// <summary>
    /// Represents visual of table cell.
    /// </summary>
    internal sealed class TableCellVisual : BlockContainerVisual<Visual>
    {
        /// <summary>
        /// The six sides given to the borders visual this cell creates: the four edges and both
        /// diagonals.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly SingleBorderType[] supportedBorderTypes = new[]
        { 
            SingleBorderType.Top, SingleBorderType.Left, SingleBorderType.Bottom, 
            SingleBorderType.Right, SingleBorderType.DiagonalDown, 
            SingleBorderType.DiagonalUp 
        };
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private MultipleBordersVisual borders;
        /// <summary>
        /// Both spans start at zero from field defaults; once a setter runs, only values of one or
        /// more are stored.
        /// </summary>
        private int columnSpan;
        private int rowSpan;
        private Align verticalAlignment;
        public int ColumnSpan
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.columnSpan; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                BoundaryCheck.ArgumentOutOfRange(value > 0, "value");
                this.columnSpan = value;
            }
        }
        public int RowSpan
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.rowSpan; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                BoundaryCheck.ArgumentOutOfRange(value > 0, "value");
                this.rowSpan = value;
            }
        }
        public Align VerticalAlignment
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return this.verticalAlignment; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Only Start, End and Center are accepted as vertical positions.
                BoundaryCheck.ArgumentOutOfRange(value == Align.Start ||
                    value == Align.End || value == Align.Center, "value");

                this.verticalAlignment = value;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public TableCellVisual(Rectangle bounds)
            : base(Guid.NewGuid(), bounds)
        { }

        public override VisualType VisualType
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return StructureRecognition.VisualType.TableCellVisual; }
        }
        public double Width
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                Rectangle bounds = this.Bounds;
                return bounds.Width;
            }
        }
        public MultipleBordersVisual Borders
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // The field is read into a local, and on null a new visual is created and stored,
                // so the first read builds it and later reads return that same instance.
                MultipleBordersVisual borders = this.borders;

                if (borders == null)
                {
                    borders = new MultipleBordersVisual(new Rectangle(), supportedBorderTypes);
                    this.borders = borders;
                    // Appending to the child visuals makes the borders part of the cell's content;
                    // because this branch runs only while the field is null, it is added once.
                    base.Visuals.Add(borders);
                }

                return borders;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool TryAdd(Visual block)
        {
            BoundaryCheck.ArgumentNotNull(block, "block");

            // Returns whatever the underlying collection's TryAdd reports; a null block throws in
            // the check above before reaching it.
            return base.Visuals.TryAdd(block);
        }
        /// <summary>
        /// Set instance of Border type depend of external conditions.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void SetCellFormatting()
        {
            // Bounds are copied at call time, so if the cell is resized later the borders keep the
            // old rectangle until this runs again.
            Rectangle bounds = this.Bounds;

            this.Borders.Bounds = bounds;
            this.Borders.SetCellFormatting();
        }


        protected override IEnumerable<IBlockVisual> Blocks
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                foreach (Visual visual in base.Visuals)
                {
                    // The as-cast gives null for children of other types, which are skipped rather
                    // than causing an exception.
                    IBlockVisual block = visual as IBlockVisual;

                    if (block != null)
                    {
                        yield return block;
                    }
                }
            }
        }

        /// <summary>
        /// Clamps each outer edge to the inner one before delegating. For example, totalTop 10 and
        /// top 12 give topGap -2, so totalTop becomes 12 and no top gap remains. A non-negative gap
        /// leaves the value unchanged, and bottom works the same way with bottomGap = bottom -
        /// totalBottom.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Align CalculateVerticalAlignment(double totalTop, double totalBottom, double top, double bottom)
        {
            double topGap = totalTop - top;
            double bottomGap = bottom - totalBottom;
            if (topGap < 0.0)
            {
                totalTop = top;
            }
            if (bottomGap < 0.0)
            {
                totalBottom = bottom;
            }
            return DocumentStructureRecognition.CalculateAlignment(totalTop, totalBottom, top, bottom);
        }
    }

}
