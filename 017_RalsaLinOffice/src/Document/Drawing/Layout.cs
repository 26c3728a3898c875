using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using RalsaLin.Office.Drawing;

namespace RalsaLin.Office.Document.Drawing
{
    /// <summary>
    /// An layout to include geometrical information.
    /// </summary>
    [DebuggerDisplay("{DebuggerDisplay,nq}")]
    public abstract class Layout
    {
        internal Layout(Size size)
        {
            this.size = size;
        }

        /// <summary>
        /// Returns <c>true</c> if a drawing using this layout is floating; otherwise, <c>false</c>.
        /// </summary>
        public abstract bool IsFloating { get; }

        /// <summary>
        /// Gets or sets a value indicating whether to lock aspect ratio of the drawing.
        /// </summary>
        /// <value>
        /// <c>true</c> to lock the aspect ratio of the drawing; otherwise, <c>false</c>.
        /// </value>
        public bool LockAspectRatio { get; set; }

        /// <summary>
        /// Gets or sets the size of the drawing.
        /// </summary>
        public Size Size
        {
            // Setting a new size discards any relative size, so an explicit size always takes
            // priority over the size relative to the page.
            get { return this.size; }
            set
            {
                this.size = value;
                this.RelativeSize = null;
            }
        }

        /// <summary>
        /// Gets or sets the parameters to define the geometric transformation applied to drawing.
        /// </summary>
        /// <value><see cref="Transform"/>; created on first access if none specified.</value>
        public Transform Transform
        {
            get
            {
                // Created on first read, so callers never get null, even after null has been
                // assigned.
                if (this.transform == null)
                {
                    this.transform = new Transform();
                }

                return this.transform;
            }
            [param: AllowNull]
            set { this.transform = value; }
        }

        /// <summary>
        /// This element specifies the amount of padding that the containing application
        /// has added to the drawing because of a particular formatting effect.
        /// </summary>
        public Padding EffectPadding { get; set; } = Padding.Empty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal RelativeSize RelativeSize { get; set; }

        /// <summary>
        /// Gets the text shown for this layout in the debugger.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obfuscation]
        protected abstract string DebuggerDisplay { get; }

        /// <summary>
        /// Creates a new layout of this type.
        /// </summary>
        protected abstract Layout CreateInstance();

        /// <summary>
        /// Members are copied after CreateInstance has built the layout. Derived layouts override
        /// this to copy their own state and are expected to call the base method as well.
        /// </summary>
        protected virtual void CloneMembers(Layout source)
        {
            if (source != null)
            {
                // The transform and relative size are cloned so that the two layouts never share
                // mutable state, while the padding and the aspect-ratio lock are assigned as values.
                this.LockAspectRatio = source.LockAspectRatio;
                this.transform = source.transform?.Clone();
                this.EffectPadding = source.EffectPadding;
                this.RelativeSize = source.RelativeSize?.Clone();
            }
        }

        internal Layout Clone()
        {
            var layout = this.CreateInstance();
            layout.CloneMembers(this);
            return layout;
        }

        #region Helper Methods

        /// <summary>
        /// Creates and initializes an inline layout information, describing the size, orientation,
        /// positioning, and wrapping behavior of a drawing object, relative to text flow within a document,
        /// specified as in line with text.
        /// </summary>
        /// <param name="size"><see cref="Size"/>; or <c>null</c> if not specified.</param>
        /// <returns>
        /// A new instance of <see cref="InlineLayout"/> with the specified parameters.
        /// </returns>
        public static InlineLayout Inline(Size size)
        {
            return new InlineLayout(size);
        }

        /// <summary>
        /// Creates and initializes an inline layout information, describing the size, orientation,
        /// positioning, and wrapping behavior of a drawing object, relative to text flow within a document,
        /// specified as in line with text.
        /// </summary>
        /// <param name="width">The width in the specified <paramref name="unit"/>.</param>
        /// <param name="height">The height in the specified <paramref name="unit"/>.</param>
        /// <param name="unit">
        /// <see cref="LengthUnit"/> enumeration specifying the units of <paramref name="width"/> and <paramref name="height"/>.
        /// </param>
        /// <returns>
        /// A new instance of <see cref="InlineLayout"/> with the specified parameters.
        /// </returns>
        public static InlineLayout Inline(double width, double height, LengthUnit unit)
        {
            return Inline(new Size(width, height, unit));
        }

        /// <summary>
        /// Creates and initializes floating layout information, which describes the size, orientation,
        /// positioning, and wrapping behavior of a drawing object, relative to the text flow within a document,
        /// and it also specifies that it should be displayed as floating with potential anchoring of the
        /// drawing relative to another object.
        /// </summary>
        /// <param name="horizontalPosition"><see cref="HorizontalPosition"/>; or <c>null</c> if not specified.</param>
        /// <param name="verticalPosition"><see cref="VerticalPosition"/>; or <c>null</c> if not specified.</param>
        /// <param name="size"><see cref="Size"/>; or <c>null</c> if not specified.</param>
        /// <returns>
        /// A new instance of <see cref="FloatingLayout"/> with the specified parameters.
        /// </returns>
        public static FloatingLayout Floating(HorizontalPosition horizontalPosition, VerticalPosition verticalPosition, Size size)
        {
            return new FloatingLayout(horizontalPosition, verticalPosition, size);
        }
        #endregion

        #region Fields
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Size size;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Transform transform;
        #endregion
    }
}
