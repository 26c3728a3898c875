/*
 * Groups consecutive page visuals into a section. TryAdd decides whether a page continues it,
 * Normalize stacks the pages vertically, and Blocks lists every page's block visuals in page
 * order.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace External.Fixed.StructureRecognition
{
    internal sealed class SectionVisual : BlockContainerVisual<PageVisual>
    {
        public override VisualType VisualType
        {
            get { return VisualType.Section; }
        }

        public Rectangle Margins
        {
            get
            {
                // Margins come from the first page, or from a default Rectangle when there is
                // none.
                PageVisual page = InnerVisuals.OfType<PageVisual>().FirstOrDefault();
                return page == null ? new Rectangle() : page.Margins;
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1062:验证公共方法的参数", Justification = "<挂起>")]
        public bool TryAdd(PageVisual page)
        {
            PageVisual prevPage = InnerVisuals.LastOrDefault();
            // Accepts the first page, a page starting exactly at the previous Bottom, or one
            // starting less than its own Height past it. With Bottom 800 and Height 842, any Top
            // below 1642 is accepted.
            if (prevPage == null || page.Top == prevPage.Bottom || page.Top < page.Height + prevPage.Bottom)
            {
                this.Add(page);
                return true;
            }
            return false;
        }

        public override void Normalize()
        {
            double minTop = 0.0;
            double spacing = 10.0;
            foreach (var page in InnerVisuals.OfType<PageVisual>())
            {
                page.Left = 0.0;
                page.Top = minTop;
                // Pages sit at left 0 with a gap of 10. Bottom is read after Normalize, so the
                // next Top reflects the normalised page.
                page.Normalize();
                minTop = page.Bottom + spacing;
            }
        }

        protected override IEnumerable<IBlockVisual> Blocks
        {
            get
            {
                return from page in InnerVisuals.OfType<PageVisual>()
                       from block in page.InnerVisuals.OfType<IBlockVisual>()
                       select block;
            }
        }
    }
}
