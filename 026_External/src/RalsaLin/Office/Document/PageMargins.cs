namespace RalsaLin.Office.Document
{
    using External.Compilation;
    using External.Specialized;

    /// <summary>
    /// Defines margins.
    /// </summary>
    public sealed class PageMargins
    {
        /// <summary>
        /// Initializes a new instance of <see cref="PageMargins"/>.
        /// </summary>
        public PageMargins()
        {
        }

        /// <summary>
        /// Gets/Sets the top margin in point.
        /// </summary>
        public double Top
        {
            // Values are stored as given in points; unlike Padding, no clamping is applied, so
            // negative or NaN margins are kept.
            get { return top; }
            set { top = value; }
        }

        /// <summary>
        /// Gets/Sets the bottom margin in point.
        /// </summary>
        public double Bottom
        {
            get { return bottom; }
            set { bottom = value; }
        }

        /// <summary>
        /// Gets/Sets the left margin in point.
        /// </summary>
        public double Left
        {
            get { return left; }
            set { left = value; }
        }

        /// <summary>
        /// Gets/Sets the right margin in point.
        /// </summary>
        public double Right
        {
            get { return right; }
            set { right = value; }
        }

        /// <summary>
        /// Gets/Sets the gutter margin in point.
        /// </summary>
        public double Gutter
        {
            // The gutter is held apart from the left and right margins; this class never adds it
            // to either.
            get { return gutter; }
            set { gutter = value; }
        }

        /// <summary>
        /// Gets/Sets the header distance in point.
        /// </summary>
        public double Header
        {
            get { return header; }
            set { header = value; }
        }

        /// <summary>
        /// Gets/Sets the footer distance in point.
        /// </summary>
        public double Footer
        {
            get { return footer; }
            set { footer = value; }
        }

        /// <summary>
        /// Clones the current object.
        /// </summary>
        /// <returns>A brand-new <see cref="PageMargins"/> object that has the same values as the current one.</returns>
        public PageMargins Clone()
        {
            // A shallow copy is a full copy here because every field is a double value.
            return (PageMargins)this.MemberwiseClone();
        }

        #region Fields

        double top;
        double bottom;
        double left;
        double right;
        double gutter;
        double header;
        double footer;

        #endregion
    }
}
