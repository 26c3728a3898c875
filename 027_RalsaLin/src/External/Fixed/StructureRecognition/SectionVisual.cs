/*
 * Groups consecutive pages of the same size into a section. The first page fixes the section's
 * size, and each later page widens its content area. Margins are the gaps between the page edge
 * and that combined content area. Blocks lists the block visuals of every page in page order.
 */
using External.Fixed.Structure;
using System;
using System.Collections.Generic;
using System.Linq;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SectionVisual : BlockContainerVisual<PageVisual>
    {
        public override VisualType VisualType
        {
            get
            {
                return VisualType.Section;
            }
        }

        public Rectangle Margins
        {
            get
            {
                // The four margin values go into the rectangle's left, top, right and bottom
                // slots. For example, bounds 0,0,600,800 with content 50,40,550,760 give margins
                // 50,40,50,40.
                return new Rectangle(this.ContentBounds.Left - this.Bounds.Left, this.ContentBounds.Top - this.Bounds.Top, this.Bounds.Right - this.ContentBounds.Right, this.Bounds.Bottom - this.ContentBounds.Bottom);
            }
        }

        /// <summary>
        /// Returns false, leaving the section unchanged, when the page's size differs, so the
        /// caller can start a new section.
        /// </summary>
        public bool TryAdd(PageVisual page)
        {
            if (this.Children.Count <= 0)
            {
                this.Bounds = page.Bounds;
                this.ContentBounds = page.ChildrenBounds;
                this.Children.Add(page);
                return true;
            }

            // Only width and height are compared, through DoubleComparer, so pages at different
            // positions but of equal size still join.
            if (DoubleComparer.Equals(page.Bounds.Width, this.Bounds.Width) && DoubleComparer.Equals(page.Bounds.Height, this.Bounds.Height))
            {
                // The content area grows to the union of every page's children bounds.
                this.ContentBounds = this.ContentBounds.Union(page.ChildrenBounds);
                this.Children.Add(page);
                return true;
            }

            return false;
        }

        public override void Normalize()
        {
            // Bounds are moved to the origin and rounded to whole units, while content bounds are
            // rounded in place.
            this.Bounds = new Rectangle(0, 0, Math.Round(this.Bounds.Width), Math.Round(this.Bounds.Height));
            this.ContentBounds = new Rectangle(Math.Round(this.ContentBounds.Left), Math.Round(this.ContentBounds.Top), Math.Round(this.ContentBounds.Right), Math.Round(this.ContentBounds.Bottom));
        }

        #region BlockContainerVisual<PageVisual> Members

        /// <summary>
        /// Visuals that are not IBlockVisual, such as any non-block page children, are skipped.
        /// </summary>
        protected override IEnumerable<IBlockVisual> Blocks
        {
            get
            {
                foreach (var page in this.Children)
                {
                    foreach (var visual in page.Children)
                    {
                        var block = visual as IBlockVisual;
                        if (block != null)
                        {
                            yield return block;
                        }
                    }
                }
            }
        }

        #endregion
    }
}
