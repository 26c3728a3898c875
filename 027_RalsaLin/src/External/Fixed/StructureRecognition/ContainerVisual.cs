/*
 * Base for visuals that hold child visuals. It exposes the children, caches the union of their
 * bounds until Invalidate clears it, and builds its text by concatenating the children's text. It
 * walks invalidation and normalisation down the tree. It also derives a content rectangle inside
 * Bounds from measured content bounds, default margins and flags that say whether each side's edge
 * is reliable.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace External.Fixed.StructureRecognition
{
    internal abstract class ContainerVisual : Visual
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Rectangle? childrenBounds;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract IEnumerable<Visual> ChildrenCore { get; }

        public IEnumerable<Visual> Children
        {
            get
            {
                return ChildrenCore;
            }
        }

        public Rectangle ChildrenBounds
        {
            get
            {
                if (!this.childrenBounds.HasValue)
                {
                    this.childrenBounds = CalculateChildrenBounds();
                }

                return this.childrenBounds.Value;
            }
        }

        /// <summary>
        /// This is sealed so every container's text is exactly its children's text in order, with
        /// no separators added.
        /// </summary>
        public sealed override string ToText()
        {
            var result = new System.Text.StringBuilder();
            foreach (Visual visual in Children)
            {
                result.Append(visual.ToText());
            }

            return result.ToString();
        }

        /// <summary>
        /// Clears this container's cache and then, if asked, recurses. Nested containers repeat the
        /// recursion and leaf visuals get their own Invalidate.
        /// </summary>
        public void Invalidate(bool invalidateDescendants)
        {
            this.Invalidate();
            if (invalidateDescendants)
            {
                foreach (Visual visual in Children)
                {
                    var container = visual as ContainerVisual;
                    if (container != null)
                    {
                        container.Invalidate(invalidateDescendants);
                    }
                    else
                    {
                        visual.Invalidate();
                    }
                }
            }
        }

        /// <summary>
        /// Normalises this container before its children, with the same recursive walk as
        /// Invalidate(bool).
        /// </summary>
        public void Normalize(bool normalizeChildren)
        {
            this.Normalize();
            if (normalizeChildren)
            {
                foreach (Visual visual in Children)
                {
                    var container = visual as ContainerVisual;
                    if (container != null)
                    {
                        container.Normalize(normalizeChildren);
                    }
                    else
                    {
                        visual.Normalize();
                    }
                }
            }
        }

        public override void Invalidate()
        {
            this.childrenBounds = null;
        }

        /// <summary>
        /// Bypasses the cache and always recomputes. With no children, Rectangle.Union returns the
        /// zero rectangle at the origin.
        /// </summary>
        public Rectangle CalculateChildrenBounds()
        {
            return Rectangle.Union(GetChildrenBounds());
        }

        private IEnumerable<Rectangle> GetChildrenBounds()
        {
            foreach (var child in Children)
            {
                yield return child.Bounds;
            }
        }

        protected IEnumerable<TDescendant> GetDescendants<TDescendant>() where TDescendant : Visual
        {
            return VisualCollection<Visual>.GetDescendants<TDescendant>(Children);
        }

        /// <summary>
        /// Measures the distance from each side of Bounds to contentBounds and packs the four
        /// values into a Rectangle. It then chooses an inset for each side and shrinks Bounds
        /// inward by those amounts.
        /// </summary>
        protected Rectangle CalculateContentBounds(Rectangle contentBounds, Rectangle defaultMargins, bool leftContentBoundAccurate, bool rightContentBoundAccurate)
        {
            var margins = new Rectangle(
                contentBounds.Left - Bounds.Left,
                contentBounds.Top - Bounds.Top,
                Bounds.Right - contentBounds.Right,
                Bounds.Bottom - contentBounds.Bottom);

            // Top is capped by the default top. Bottom is then capped so it never exceeds the
            // chosen top.
            double top = Math.Min(margins.Top, defaultMargins.Top);
            double bottom = margins.Bottom;
            if (bottom > top)
            {
                bottom = top;
            }

            double left;
            double right;
            // A side that is not accurate is capped by its default margin. When exactly one side
            // is accurate and the other side's measured value equals it within tolerance, that
            // other side copies the accurate side's value. When both sides are accurate, the
            // measured values are kept.
            if (!leftContentBoundAccurate && !rightContentBoundAccurate)
            {
                left = Math.Min(margins.Left, defaultMargins.Left);
                right = Math.Min(margins.Right, defaultMargins.Right);
            }
            else if (!leftContentBoundAccurate)
            {
                right = margins.Right;
                left = DoubleComparer.Equals(margins.Left, margins.Right) ? right : Math.Min(margins.Left, defaultMargins.Left);
            }
            else if (!rightContentBoundAccurate)
            {
                // This is the only case that rounds, so the left inset becomes a whole number
                // before the right side may copy it.
                left = Math.Round(margins.Left);
                right = DoubleComparer.Equals(margins.Right, margins.Left) ? left : Math.Min(margins.Right, defaultMargins.Right);
            }
            else
            {
                left = margins.Left;
                right = margins.Right;
            }

            return new Rectangle(Bounds.Left + left, Bounds.Top + top, Bounds.Right - right, Bounds.Bottom - bottom);
        }
    }
}
