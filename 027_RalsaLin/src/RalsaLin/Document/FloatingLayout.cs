using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a floating layout.
    /// </summary>
    public sealed class FloatingLayout : Layout
    {
        /// <summary>
        /// Gets or sets the horizontal position of the top left corner of the objects area relative to the specified element.
        /// </summary>
        public HorizontalPosition HorizontalPosition { get; set; }

        /// <summary>
        /// Gets or sets the vertical position of the top left corner of the objects area relative to the specified element.
        /// </summary>
        public VerticalPosition VerticalPosition { get; set; }

        /// <summary>
        /// Gets or sets the style of wrapping for the inline object.
        /// </summary>
        public TextWrappingStyle WrappingStyle
        {
            get => wrappingStyle;
            set
            {
                // InLineWithText is refused here; inline placement belongs to InlineLayout.
                if (value == TextWrappingStyle.InLineWithText)
                    throw new InvalidOperationException(
                        "TextWrappingStyle.InLineWithText is obsolete and not supported for FloatingLayout.WrappingStyle property. Use InlineLayout type instead.");

                wrappingStyle = value;
                // WrappingStyle and behindText are kept consistent: BehindText forces behindText
                // true and InFrontOfText forces it false, while other styles leave the flag
                // unchanged.
                if (wrappingStyle == TextWrappingStyle.BehindText && !behindText)
                {
                    behindText = true;
                }
                else if (wrappingStyle == TextWrappingStyle.InFrontOfText && behindText)
                {
                    behindText = false;
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the object is placed behind text.
        /// </summary>
        internal bool BehindText
        {
            get => behindText;
            set
            {
                behindText = value;
                // Mirror of the WrappingStyle setter: flipping the flag switches between
                // BehindText and InFrontOfText only when one of those two styles is already set.
                if (wrappingStyle == TextWrappingStyle.BehindText && !behindText)
                {
                    wrappingStyle = TextWrappingStyle.InFrontOfText;
                }
                else if (wrappingStyle == TextWrappingStyle.InFrontOfText && behindText)
                {
                    wrappingStyle = TextWrappingStyle.BehindText;
                }
            }
        }

        /// <summary>
        /// Gets or sets a value specifying how the object wraps the surrounding text.
        /// </summary>
        public WrapTextType WrapText { get; set; }

        /// <summary>
        /// Gets or sets the padding between this object and text around it.
        /// </summary>
        public Padding DistanceFromText { get; set; }

        /// <summary>
        /// Gets or sets a value specifying the z-order of this shape relative to other objects in the same document.
        /// </summary>
        internal int? RelativeHeight { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the object is to be considered part of the same layout level as a table.
        /// </summary>
        internal bool LayoutInCell { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the object is locked into its position.
        /// </summary>
        internal bool AnchorLock { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="FloatingLayout"/> class.
        /// </summary>
        public FloatingLayout(HorizontalPosition horizontalPosition, VerticalPosition verticalPosition, Size size)
            : base(size)
        {
            HorizontalPosition = horizontalPosition;
            VerticalPosition = verticalPosition;
            // Square wrapping is the default and leaves behindText false.
            WrappingStyle = TextWrappingStyle.Square;
            WrapText = WrapTextType.Both;
            // Default spacing is 0.32 cm on the sides and 0 at top and bottom.
            DistanceFromText = new Padding(0.32, 0d, LengthUnit.Centimeter);
            LayoutInCell = true;
        }

        public override bool IsFloating => true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool behindText;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TextWrappingStyle wrappingStyle;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay => string.Format(
            CultureInfo.InvariantCulture,
            "Floating: HorizontalPosition = {0}, VerticalPosition = {1}, Size = {2}, WrappingStyle = {3}, WrapText = {4}",
            HorizontalPosition, VerticalPosition, Size, WrappingStyle, WrapText);

        /// <summary>
        /// When overridden in a derived class, creates a new instance of that derived class.
        /// </summary>
        /// <returns>The new instance of a derived class.</returns>
        protected override Layout CreateInstance()
        {
            return new FloatingLayout(HorizontalPosition, VerticalPosition, Size);
        }

        /// <summary>
        /// Copies the properties from another instance.
        /// </summary>
        /// <param name="source">An instance to copy properties from.</param>
        protected override void CloneMembers(Layout source)
        {
            base.CloneMembers(source);
            // Passing a non-floating source gives null here, and then only the base members are
            // copied.
            CloneMembers(source as FloatingLayout);
        }

        private void CloneMembers(FloatingLayout source)
        {
            if (source == null) return;

            // WrappingStyle goes through its setter, so behindText follows from the copied style;
            // a flag set under any other style is not copied, and AnchorLock is not copied at all.
            WrappingStyle = source.WrappingStyle;
            WrapText = source.WrapText;
            DistanceFromText = source.DistanceFromText;
            RelativeHeight = source.RelativeHeight;
            LayoutInCell = source.LayoutInCell;
        }
    }
}
