/*
 * Represents a run of text with its font, size and colour, ordered by its left edge. Ascent and
 * descent are font metrics scaled by the font's own size. Normalize re-measures the text width
 * with TextMetrics using this visual's Size, keeps position and height, and then sets the baseline
 * from the top edge plus the ascent. Because of this, Baseline holds a computed value only after
 * Normalize has run.
 */
using External.Fixed.Content;
using System;
using System.Runtime.CompilerServices;

namespace External.Fixed.StructureRecognition
{
    /// <summary>
    /// Represents visual of text.
    /// </summary>
    internal sealed class TextVisual : ContentVisual, IComparable<TextVisual>
    {
        public double Baseline
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public string Text
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public Font Font
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public double Size
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public int Color
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get; [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }
        public override VisualType VisualType
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return StructureRecognition.VisualType.TextVisual; }
        }
        /// <summary>
        /// Scales by Font.Size, not by this visual's Size property; for example, ascent 0.8 at font
        /// size 12 gives 9.6.
        /// </summary>
        public double Ascent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                Font font = this.Font;
                return font.Ascent * font.Size;
            }
        }
        public double Descent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                Font font = this.Font;
                // Descent is the scaled total height minus the scaled ascent: height 1.2, ascent
                // 0.8 and size 10 give 12 - 8 = 4.
                double height = font.Height * font.Size;
                double ascent = font.Ascent * font.Size;
                return height - ascent;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override string ToText()
        {
            string text = this.Text;
            return text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public int CompareTo(TextVisual other)
        {
            // Only the left edges are compared, so two texts starting at the same X compare equal
            // whatever their Y. A null other throws when its Bounds is read.
            return this.Bounds.Left.CompareTo(other.Bounds.Left);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Normalize()
        {
            double width = TextMetrics.MeasureString(this.Text, this.Font, this.Size).width;
            Rectangle bounds = this.Bounds;
            // Only the width is replaced; X, Y and height keep their previous values.
            this.Bounds = new Rectangle(bounds.X, bounds.Y, width, bounds.Height);

            // For example, top 100 with ascent 9.6 gives a baseline of 109.6.
            Baseline = Bounds.Top + Ascent;
        }
    }
}
