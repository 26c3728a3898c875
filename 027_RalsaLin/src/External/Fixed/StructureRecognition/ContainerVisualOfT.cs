/*
 * Holds a typed list of child visuals and exposes the same children to the untyped base through
 * ChildrenCore. SetBlockSpaceIndent cuts a content rectangle into stacked full-width bands, one
 * per child, so that block children can record the space around them.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace External.Fixed.StructureRecognition
{
	internal abstract class ContainerVisual<T> : ContainerVisual
		where T : Visual
	{
		public VisualCollection<T> Children { get; private set; }

		internal ContainerVisual()
		{
			this.Children = new VisualCollection<T>();
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		protected override IEnumerable<Visual> ChildrenCore
		{
			get
			{
				// This yields lazily, so callers of ChildrenCore also see children added to
				// Children later.
				foreach (var child in this.Children)
					yield return child;
			}
		}
		
		public void SetBlockSpaceIndent(Rectangle contentBounds)
		{
			double currentTop = contentBounds.Top;

			for (int i = 0; i < this.Children.Count; i++)
			{
				// A band runs from the end of the previous band to the next child's top, and the
				// last band ends at contentBounds.Bottom. With content top 10, bottom 100 and
				// child tops 10 and 40, the bands are 10–40 and 40–100.
				var bottom = i < this.Children.Count - 1 ? this.Children[i + 1].Bounds.Top : contentBounds.Bottom;

				var child = this.Children[i] as IBlockVisual;
				if (child != null)
					child.SetSpaceIndent(new Rectangle(contentBounds.Left, currentTop, contentBounds.Right, bottom));

				// This advances for non-block children too, so their band is skipped rather than
				// merged into a neighbour's.
				currentTop = bottom;
			}
		}

		public override string ToString()
		{
			return string.Format(CultureInfo.InvariantCulture, "{0} ({1}) \"{2}\"", this.VisualType,
				this.Children.Count, this.ToText());
		}
	}
}
