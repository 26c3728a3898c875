/*
 * Describes how an element is filled, as a brush type plus an optional parent element that owns
 * it. SetSolid, SetEmpty and SetDefault reuse this instance when it already has the target type.
 * Otherwise they create a new brush and install it as the parent's Fill, so callers must keep
 * working with the returned brush. The reported primary color comes from the parent's default
 * color, and an empty brush reports none.
 */
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document.Drawing
{
    public class Brush
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal BrushType BrushType { get; private set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IFillableElement Parent { get; set; }

        internal Brush(BrushType brushType)
        {
            this.BrushType = brushType;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual Color PrimaryColor
        {
            get
            {
                // An empty brush, or a brush without a parent, yields Color.Empty; any other type
                // reports the parent's DefaultColor.
                return this.BrushType != RalsaLin.Document.Drawing.BrushType.Empty ? ((Parent != null) ? Parent.DefaultColor : Color.Empty) : Color.Empty;
            }
        }

        public bool IsEmpty
        {
            get
            {
                return this.BrushType == RalsaLin.Document.Drawing.BrushType.Empty;
            }
        }

        public SolidColorBrush SetSolid(Color color)
        {
            return SetSolid(color, opacity: 255);
        }

        public SolidColorBrush SetSolid(Color color, byte opacity)
        {
            // Full opacity (255) leaves the color as given; a lower value builds a new color from
            // the opacity and the original color.
            if (opacity < 255)
            {
                color = new Color(opacity, color);
            }

            // A solid brush is updated in place; any other type is replaced by a new
            // SolidColorBrush.
            SolidColorBrush result = (this.BrushType == BrushType.SolidColor) ? (SolidColorBrush)this : new SolidColorBrush();
            // The parent's Fill is reassigned only when a new brush was created, so the parent
            // ends up pointing at the returned instance.
            if (result != this && this.Parent != null)
            {
                this.Parent.Fill = result;
            }

            result.Color = color;
            return result;
        }

        public Brush SetEmpty()
        {
            Brush result = (this.BrushType == BrushType.Empty) ? this : new Brush(BrushType.Empty);
            if (result != this && this.Parent != null)
            {
                this.Parent.Fill = result;
            }

            return result;
        }

        public Brush SetDefault()
        {
            Brush result = (this.BrushType == BrushType.Default) ? this : new Brush(BrushType.Default);
            if (result != this && this.Parent != null)
            {
                this.Parent.Fill = result;
            }

            return result;
        }

        /// <summary>
        /// Copies only the brush type; the copy has no Parent until one is assigned.
        /// </summary>
        internal virtual Brush Clone()
        {
            return new Brush(this.BrushType);
        }

        /// <summary>
        /// Sealed so that subclasses change their text through ToStringCore instead.
        /// </summary>
        public sealed override string ToString()
        {
            return this.ToStringCore();
        }

        protected virtual string ToStringCore()
        {
            return string.Format(CultureInfo.InvariantCulture, "BrushType = {0}, PrimaryColor = {{{1}}}", BrushType, PrimaryColor);
        }
    }
}
