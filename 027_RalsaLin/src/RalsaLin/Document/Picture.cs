namespace RalsaLin.Document
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.IO;
    using RalsaLin.Document.Drawing;
    using RalsaLin.Document.Visitors;

    /// <summary>
    /// An embedded image shape. Besides the image data, it keeps the legacy sizing, wrapping and
    /// position properties, which read from and write to the Layout model.
    /// </summary>
    public sealed class Picture : Shape
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PictureData data;

        public MemoryStream PictureStream
        {
            [DebuggerStepThrough]
            get
            {
                return this.data.PictureStream;
            }
        }

        public PictureFormat Format
        {
            [DebuggerStepThrough]
            get
            {
                // Each call wraps the same picture data in a new PictureFormat object, so two
                // reads give separate wrapper instances over one data source.
                return new PictureFormat(this.data);
            }
        }

        /// <summary>
        /// A picture has no fill colour by default, so transparent areas of the image are not
        /// painted over.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Color DefaultFillColor
        {
            [DebuggerStepThrough]
            get
            {
                return Color.Empty;
            }
        }

        /// <summary>
        /// The default outline width is zero, which together with the empty outline colour means a
        /// new picture has no border.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override double DefaultOutlineWidth
        {
            [DebuggerStepThrough]
            get
            {
                return 0;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Color DefaultOutlineColor
        {
            [DebuggerStepThrough]
            get
            {
                return Color.Empty;
            }
        }

        public sealed override ElementType ElementType
        {
            [DebuggerStepThrough]
            get
            {
                return ElementType.Picture;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            [DebuggerStepThrough]
            get
            {
                // Appends the picture format to the base shape text for the debugger display.
                return base.DebuggerDisplay + "Format=\"" + this.Format.PictureFormat + "\", ";
            }
        }

        /// <summary>
        /// An inline layout has no floating settings, so the getter returns the caller's default
        /// instead of failing the cast. For example, an inline picture reports WrappingStyle as
        /// InLineWithText and WrapTextType as BothSides.
        /// </summary>
        private static T GetFloatingProperty<T>(Layout layout, Func<FloatingLayout, T> getter, T @default)
        {
            var floatingLayout = layout as FloatingLayout;
            return floatingLayout == null ? @default : getter(floatingLayout);
        }

        /// <summary>
        /// This always returns a FloatingLayout. An existing floating layout is changed in place
        /// and returned. An inline layout is replaced by a new floating one with default positions,
        /// Square wrapping, false, and BothSides, and only the requested setting is then applied.
        /// Setting any one floating property on an inline picture therefore makes it floating.
        /// </summary>
        private static Layout SetFloatingProperty(Layout layout, Action<FloatingLayout> setter)
        {
            var floatingLayout = layout as FloatingLayout ?? new FloatingLayout(
                new HorizontalPosition(),
                new VerticalPosition(),
                TextWrappingStyle.Square,
                false,
                WrapTextType.BothSides);
            setter(floatingLayout);
            return floatingLayout;
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "If value is 'RalsaLin.Document.TextWrappingStyle.InLineWithText', set it to instance of 'RalsaLin.Document.InlineLayout', " + "otherwise cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and set 'RalsaLin.Document.FloatingLayout.WrappingStyle' property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public TextWrappingStyle WrappingStyle
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // An inline layout reports InLineWithText here, even though FloatingLayout itself
                // is never created for that case by this getter.
                return GetFloatingProperty(this.Layout, l => l.WrappingStyle, TextWrappingStyle.InLineWithText);
            }

            [DebuggerStepThrough]
            set
            {
                // The result is assigned back to Layout because an inline picture gets a different
                // layout instance from the helper.
                this.Layout = SetFloatingProperty(this.Layout, l => l.WrappingStyle = value);
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout.Size.Width' property instead. " + "To change a width, use new instance of 'RalsaLin.Document.Size' struct.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public double Width
        {
            [DebuggerStepThrough]
            get
            {
                return this.Layout.Size.Width;
            }

            [DebuggerStepThrough]
            set
            {
#pragma warning disable 612
                // This rebuilds the whole layout through the obsolete seven-argument constructor.
                // It carries over height, wrapping and both positions, which are read through the
                // obsolete getters above, so warning 612 is suppressed. All arguments are
                // evaluated from the current layout before the new one is assigned.
                this.Layout = new Layout(value, this.Layout.Size.Height, this.WrappingStyle, this.HorizontalPosition, this.HorizontalRelativeTo, this.VerticalPosition, this.VerticalRelativeTo);
#pragma warning restore 612
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout.Size.Height' property instead. " + "To change a height, use new instance of 'RalsaLin.Document.Size' struct.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public double Height
        {
            [DebuggerStepThrough]
            get
            {
                return this.Layout.Size.Height;
            }

            [DebuggerStepThrough]
            set
            {
#pragma warning disable 612
                // This mirrors the Width setter. Width is read from the current layout before it
                // is replaced, so only the height changes.
                this.Layout = new Layout(this.Layout.Size.Width, value, this.WrappingStyle, this.HorizontalPosition, this.HorizontalRelativeTo, this.VerticalPosition, this.VerticalRelativeTo);
#pragma warning restore 612
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.HorizontalPosition' property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public HorizontalPosition HorizontalPosition
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // A new default HorizontalPosition is built on each read for an inline picture; it
                // is not stored in the layout.
                return GetFloatingProperty(this.Layout, l => l.HorizontalPosition, new HorizontalPosition());
            }

            [DebuggerStepThrough]
            set
            {
                this.Layout = SetFloatingProperty(this.Layout, l => l.HorizontalPosition = value);
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.HorizontalPosition' property instead. " + "To change horizontal position base, use new instance of 'RalsaLin.Document.HorizontalPosition' struct.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public HorizontalPositionAnchor HorizontalRelativeTo
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                return GetFloatingProperty(this.Layout, l => l.HorizontalPosition.Anchor, new HorizontalPositionAnchor());
            }

            [DebuggerStepThrough]
            set
            {
                // The position is rebuilt with its existing Offset and Align and only the anchor
                // is swapped. On an inline picture the offset and align come from the default
                // HorizontalPosition the helper creates.
                this.Layout = SetFloatingProperty(this.Layout, l => l.HorizontalPosition = new HorizontalPosition(l.HorizontalPosition.Offset, l.HorizontalPosition.Align, value));
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.VerticalPosition' property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VerticalPosition VerticalPosition
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // A new default VerticalPosition is built on each read for an inline picture; it
                // is not stored in the layout.
                return GetFloatingProperty(this.Layout, l => l.VerticalPosition, new VerticalPosition());
            }

            [DebuggerStepThrough]
            set
            {
                this.Layout = SetFloatingProperty(this.Layout, l => l.VerticalPosition = value);
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. " + "Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.VerticalPosition' property instead. " + "To change vertical position base, use new instance of 'RalsaLin.Document.VerticalPosition' struct.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VerticalPositionAnchor VerticalRelativeTo
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                return GetFloatingProperty(this.Layout, l => l.VerticalPosition.Anchor, new VerticalPositionAnchor());
            }

            [DebuggerStepThrough]
            set
            {
                // The position is rebuilt with its existing Offset and Align and only the anchor
                // is swapped. On an inline picture the offset and align come from the default
                // VerticalPosition the helper creates.
                this.Layout = SetFloatingProperty(this.Layout, l => l.VerticalPosition = new VerticalPosition(l.VerticalPosition.Offset, l.VerticalPosition.Align, value));
            }
        }

        [Obsolete("Use 'RalsaLin.Document.Picture.Layout' property instead. Cast or set it to instance of 'RalsaLin.Document.FloatingLayout' and use 'RalsaLin.Document.FloatingLayout.WrapText' property instead.")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WrapTextType WrapTextType
        {
            [SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")]
            [DebuggerStepThrough]
            get
            {
                // Any assignment through the setter below turns an inline picture into a floating
                // one.
                return GetFloatingProperty(this.Layout, l => l.WrapText, WrapTextType.BothSides);
            }

            [DebuggerStepThrough]
            set
            {
                this.Layout = SetFloatingProperty(this.Layout, l => l.WrapText = value);
            }
        }

        [DebuggerStepThrough]
        protected override void VerifyShapeType(ShapeType value)
        {
            // Only the outlines listed below are accepted. TextBox shares the throwing label with
            // default, so it is rejected along with any value not named here. For an undefined
            // value, "G" formatting prints the number instead of a name.
            switch (value)
            {
                case ShapeType.TextBox:
                default:
                    throw new ArgumentException(value.ToString("G") + " type is not suitable for image.", "value");
                case ShapeType.Rectangle:
                case ShapeType.RoundedRectangle:
                case ShapeType.Ellipse:
                case ShapeType.Triangle:
                case ShapeType.RightTriangle:
                case ShapeType.Parallelogram:
                case ShapeType.Trapezoid:
                case ShapeType.Diamond:
                case ShapeType.Pentagon:
                case ShapeType.Hexagon:
                case ShapeType.Heptagon:
                case ShapeType.Octagon:
                case ShapeType.Decagon:
                case ShapeType.Dodecagon:
                case ShapeType.Star4:
                case ShapeType.Star5:
                case ShapeType.Star6:
                case ShapeType.Star7:
                case ShapeType.Star8:
                case ShapeType.Star10:
                case ShapeType.Star12:
                case ShapeType.Star16:
                case ShapeType.Star24:
                case ShapeType.Star32:
                    break;
            }
        }

        [DebuggerStepThrough]
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // Returns a blank Picture for the cloning process to populate. The destination
            // document is not used here.
            return new Picture();
        }

        [DebuggerStepThrough]
        public new Picture Clone()
        {
            // Clone(true) requests a deep clone, and the cast is valid because CreateCloneInstance
            // always produces a Picture.
            return (Picture)this.Clone(true);
        }

        internal bool StructurallyEquals(Picture other)
        {
            // Equality is decided entirely by the base shape comparison; this class adds no checks
            // of its own.
            if (!base.StructurallyEquals(other))
            {
                return false;
            }

            return true;
        }

        [DebuggerStepThrough]
        internal override void Accept(IElementVisitor visitor)
        {
            // Double dispatch lets the visitor run its picture-specific handling without type
            // checks.
            visitor.ProcessPicture(this);
        }
    }
}
