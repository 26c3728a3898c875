/*
 * Represents one table cell as a block container that collects child visuals. It tracks the union
 * of their bounds in ContentBounds, separately from the cell's own Bounds. Blocks are added with
 * TryAdd, and SetCellFormatting belongs after the content is in, because it compares the content's
 * gaps to the cell's top and bottom edges to pick a vertical alignment. Both spans start at 1, and
 * borders are created on first use with the six sides a cell supports.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Collections;

using External.Fixed.Structure;

namespace External.Fixed.StructureRecognition
{
	internal sealed class TableCellVisual : BlockContainerVisual<Visual>
	{
		#region Instance Fields

#pragma warning disable 414, 169

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] MultipleBordersVisual borders;

#pragma warning restore 414, 169

		#endregion

		#region Instance Methods

		#region Constructors

		public TableCellVisual(Rectangle bounds)
		{
			Bounds = bounds;

			ColumnSpan = RowSpan = 1;
		}

		#endregion

		#region Methods

		public bool TryAdd(Visual block)
		{
			// The first child sets ContentBounds outright, so whatever value was there before
			// never joins the union.
			ContentBounds = Children.Count > 0 ? ContentBounds.Union(block.Bounds) : block.Bounds;

			Children.Add(block);

			// Every block is accepted; the result is always true.
			return true;
		}

		public void SetCellFormatting()
		{
			VerticalAlignment = CalculateVerticalAlignment(Bounds.Top, Bounds.Bottom, ContentBounds.Top, ContentBounds.Bottom);
		}

		/// <summary>
		/// Gaps within the tolerance count as equal and give Center. For example, with a cell
		/// spanning 0..100 and content spanning 10..85, the top gap is 10 and the bottom gap is 15;
		/// that difference exceeds the tolerance and the top gap is smaller, so the result is
		/// Start.
		/// </summary>
		static Align CalculateVerticalAlignment(double totalTop, double totalBottom, double top, double bottom)
		{
			var topDistance = top - totalTop;

			var bottomDistance = totalBottom - bottom;

			var ignoreDistance = 2.834645669291339;

			var result = DoubleComparer.Compare(topDistance, bottomDistance, ignoreDistance);
			if (result == 0)
			{
				return Align.Center;
			}

			if (result < 0)
			{
				return Align.Start;
			}

			return Align.End;
		}

		#endregion

		#endregion

		#region Instance Properties

		public double Width => Math.Round(Bounds.Width);

		/// <summary>
		/// Created on first access and then reused.
		/// </summary>
		public MultipleBordersVisual Borders => borders ?? (borders = new MultipleBordersVisual(supportedBorderTypes));

		/// <summary>
		/// Yields only the children that implement IBlockVisual and skips all others.
		/// </summary>
		protected override IEnumerable<IBlockVisual> Blocks
		{
			get
			{
				foreach (var child in Children)
				{
					var result = child as IBlockVisual;
					if (result == null)
					{
						continue;
					}

					yield return result;
				}
			}
		}

		public int ColumnSpan { get; set; }

		public Align VerticalAlignment { get; set; }

		public int RowSpan { get; set; }

		public override VisualType VisualType => VisualType.TableCell;

		#endregion

		#region Class Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly SingleBorderType[] supportedBorderTypes = {
            SingleBorderType.Top,
            SingleBorderType.Left,
            SingleBorderType.Bottom,
            SingleBorderType.Right,
            SingleBorderType.DiagonalDown,
            SingleBorderType.DiagonalUp
        };

		#endregion
	}
}
