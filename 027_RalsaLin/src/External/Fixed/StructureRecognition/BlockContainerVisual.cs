/*
 * Base for containers made of blocks that work out a content area inside their bounds.
 * SetContentBounds takes the stored ContentBounds and default margins and passes them to the
 * shared margin calculation. It also says whether the outermost blocks' alignment makes each
 * side's edge reliable.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace External.Fixed.StructureRecognition
{
    internal abstract class BlockContainerVisual<T> : ContainerVisual<T> where T : Visual
    {
        protected abstract IEnumerable<IBlockVisual> Blocks { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected Rectangle ContentBounds { get; set; }

        /// <summary>
        /// The stored ContentBounds must be set before this call, because it is both the input and
        /// the place the result is stored.
        /// </summary>
        public Rectangle SetContentBounds(Rectangle defaultMargins)
        {
            this.ContentBounds = CalculateContentBounds(this.ContentBounds, defaultMargins, IsLeftMarginAccurate(), IsRightMarginAccurate());
            return this.ContentBounds;
        }

        private bool IsRightMarginAccurate()
        {
            // Finds the block reaching furthest right, and the first one wins a tie. The right
            // edge counts as accurate only if that block is aligned End or Justify, since text
            // laid out that way actually reaches the right edge.
            double right = double.MinValue;
            IBlockVisual rightBlock = null;
            foreach (var block in this.Blocks)
            {
                if (block.Bounds.Right > right)
                {
                    right = block.Bounds.Right;
                    rightBlock = block;
                }
            }

            // With no blocks, both sides count as inaccurate, so the default margins cap both of
            // them.
            if (rightBlock == null)
            {
                return false;
            }

            return rightBlock.Alignment == Structure.Align.End || rightBlock.Alignment == Structure.Align.Justify;
        }

        private bool IsLeftMarginAccurate()
        {
            double left = double.MaxValue;
            IBlockVisual leftBlock = null;
            foreach (var block in this.Blocks)
            {
                if (block.Bounds.Left < left)
                {
                    left = block.Bounds.Left;
                    leftBlock = block;
                }
            }

            if (leftBlock == null)
            {
                return false;
            }

            return leftBlock.Alignment == Structure.Align.Start || leftBlock.Alignment == Structure.Align.Justify;
        }
    }
}
