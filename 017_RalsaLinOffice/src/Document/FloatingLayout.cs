using System;
using System.Diagnostics;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Layout for element displayed in floating form.
    /// </summary>
    [DebuggerDisplay("{DebuggerDisplay}")]
    public sealed class FloatingLayout : Layout
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool behindText;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TextWrappingStyle wrappingStyle;

        /// <summary>
        /// Initializes a new instance of the <see cref="FloatingLayout"/> class.
        /// </summary>
        /// <param name="horizontalPosition">Horizontal position for the element (can be left, right, center, inside, outside or at absolute position).</param>
        /// <param name="verticalPosition">Vertical position for the element (can be top, bottom, center, inside, outside or at absolute position).</param>
        /// <param name="size">Size of the element.</param>
        public FloatingLayout(HorizontalPosition horizontalPosition, VerticalPosition verticalPosition, Size size)
            : base(size)
        {
            // New floating layouts default to square wrapping on both sides, a 0.32 cm horizontal
            // and zero vertical distance from text, and layout in cell turned on.
            this.HorizontalPosition = horizontalPosition;
            this.VerticalPosition = verticalPosition;
            this.WrappingStyle = TextWrappingStyle.Square;
            this.WrapText = WrapTextType.Both;
            this.DistanceFromText = new Padding(0.32, 0d, LengthUnit.Centimeter);
            this.LayoutInCell = true;
        }

        /// <summary>
        /// Gets a value indicating whether the element is in floating mode.
        /// </summary>
        /// <value><c>true</c> if floating; <c>false</c> if in line with text.</value>
        public override bool IsFloating
        {
            get { return true; }
        }

        /// <summary>
        /// Gets or sets the value for horizontal position.
        /// </summary>
        public HorizontalPosition HorizontalPosition { get; set; }

        /// <summary>
        /// Gets or sets the value for vertical position.
        /// </summary>
        public VerticalPosition VerticalPosition { get; set; }

        /// <summary>
        /// Gets or sets the type of wrapping around text.
        /// </summary>
        public TextWrappingStyle WrappingStyle
        {
            get
            {
                return this.wrappingStyle;
            }

            set
            {
                // InLineWithText is refused here; an inline object needs an InlineLayout instead.
                if (value == TextWrappingStyle.InLineWithText)
                {
                    throw new InvalidOperationException("TextWrappingStyle.InLineWithText is obsolete and not supported for FloatingLayout.WrappingStyle property. Use InlineLayout type instead.");
                }

                this.wrappingStyle = value;

                // WrappingStyle and BehindText are kept in step: BehindText style sets the flag,
                // InFrontOfText clears it. Other styles leave the flag as it was.
                if (this.wrappingStyle == TextWrappingStyle.BehindText && !this.behindText)
                {
                    this.behindText = true;
                    return;
                }

                if (this.wrappingStyle == TextWrappingStyle.InFrontOfText && this.behindText)
                {
                    this.behindText = false;
                }
            }
        }

        internal bool BehindText
        {
            get
            {
                return this.behindText;
            }

            set
            {
                this.behindText = value;

                // Clearing the flag turns BehindText style into InFrontOfText, and setting it
                // turns InFrontOfText into BehindText; any other style is left unchanged.
                if (this.wrappingStyle == TextWrappingStyle.BehindText && !this.behindText)
                {
                    this.wrappingStyle = TextWrappingStyle.InFrontOfText;
                    return;
                }

                if (this.wrappingStyle == TextWrappingStyle.InFrontOfText && this.behindText)
                {
                    this.wrappingStyle = TextWrappingStyle.BehindText;
                    return;
                }
            }
        }

        /// <summary>
        /// Gets or sets the value specifying which sides of the text will be wrapped.
        /// </summary>
        public WrapTextType WrapText { get; set; }

        /// <summary>
        /// Gets or sets the minimum distance between the object and the text.
        /// </summary>
        public Padding DistanceFromText { get; set; }

        /// <summary>
        /// Gets or sets the value of relative height.
        /// </summary>
        internal int? RelativeHeight { get; set; }

        internal bool LayoutInCell { get; set; }

        internal bool AnchorLock { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override String DebuggerDisplay
        {
            get
            {
                return String.Format(System.Globalization.CultureInfo.InvariantCulture, "Floating: HorizontalPosition = {0}, VerticalPosition = {1}, Size = {2}, WrappingStyle = {3}, WrapText = {4}", this.HorizontalPosition, this.VerticalPosition, this.Size, this.WrappingStyle, this.WrapText);
            }
        }

        protected override Layout CreateInstance()
        {
            // Position and size are passed to the constructor, which also applies the defaults
            // that CloneMembers then overwrites.
            return new FloatingLayout(this.HorizontalPosition, this.VerticalPosition, this.Size);
        }

        protected override void CloneMembers(Layout source)
        {
            base.CloneMembers(source);
            // The typed overload copies the floating-only members; it does nothing when the source
            // is a different layout type.
            this.CloneMembers(source as FloatingLayout);
        }

        private void CloneMembers(FloatingLayout source)
        {
            if (source == null)
            {
                return;
            }

            // Goes through the property setter, which also brings behindText in line with the
            // copied style; AnchorLock is not copied.
            this.WrappingStyle = source.WrappingStyle;
            this.WrapText = source.WrapText;
            this.DistanceFromText = source.DistanceFromText;
            this.RelativeHeight = source.RelativeHeight;
            this.LayoutInCell = source.LayoutInCell;
        }
    }
}
