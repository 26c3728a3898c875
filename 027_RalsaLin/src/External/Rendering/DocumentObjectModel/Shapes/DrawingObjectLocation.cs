using RalsaLin.Document;
namespace External.Rendering.DocumentObjectModel.Shapes
{
    /// <summary>
    /// Specifies the location properties of a floating shape.
    /// </summary>
    internal sealed class DrawingObjectLocation
    {
        /// <summary>
        /// Specifies how a shape is positioned horizontally.
        /// </summary>
        public LeftPosition Left
        {
            // Horizontal placement, read together with RelativeHorizontal to decide what the value
            // is measured from.
            get { return this.left; }
            set { this.left = value; }
        }
        LeftPosition left;

        /// <summary>
        /// Specifies how a shape is positioned vertically.
        /// </summary>
        public TopPosition Top
        {
            // Vertical placement, read together with RelativeVertical to decide what the value is
            // measured from.
            get { return this.top; }
            set { this.top = value; }
        }
        TopPosition top;

        /// <summary>
        /// Specifies the shape's relation with horizontal axis.
        /// </summary>
        public RelativeHorizontal RelativeHorizontal
        {
            get { return this.relativeHorizontal; }
            set { this.relativeHorizontal = value; }
        }
        RelativeHorizontal relativeHorizontal;

        /// <summary>
        /// Specifies the shape's relation with vertical axis.
        /// </summary>
        public RelativeVertical RelativeVertical
        {
            get { return this.relativeVertical; }
            set { this.relativeVertical = value; }
        }
        RelativeVertical relativeVertical;

        /// <summary>
        /// Specifies the shape wrapping style.
        /// </summary>
        public WrapStyle WrapStyle
        {
            get { return this.wrapStyle; }
            set { this.wrapStyle = value; }
        }
        WrapStyle wrapStyle;

        /// <summary>
        /// Specifies the shape's relation with text.
        /// </summary>
        public WrapTextType WrapText
        {
            get { return this.wrapText; }
            set { this.wrapText = value; }
        }
        WrapTextType wrapText;

        /// <summary>
        /// Specifies the padding between text and the shape.
        /// </summary>
        public Padding DistanceFromText
        {
            // The gap kept between surrounding text and the shape when text wraps around it.
            get { return this.distanceFromText; }
            set { this.distanceFromText = value; }
        }
        Padding distanceFromText;

        /// <summary>
        /// Stores the value to determine the order of the shapes or up-down hierarchy.
        /// </summary>
        public int? RelativeHeight
        {
            // Null means no explicit stacking value was given; RelativeImplicitHeight then holds
            // the ordering value.
            get { return this.relativeHeight; }
            set { this.relativeHeight = value; }
        }
        int? relativeHeight;

        /// <summary>
        /// Stores the value to determine the order of the shapes or up-down hierarchy.
        /// </summary>
        public int RelativeImplicitHeight
        {
            // Unlike RelativeHeight this is never null and defaults to zero.
            get { return this.relativeImplicitHeight; }
            set { this.relativeImplicitHeight = value; }
        }
        int relativeImplicitHeight;

        /// <summary>
        /// Gets or sets a value indicating whether a drawing anchored in a table cell is laid out
        /// against the page rather than inside the cell.
        /// </summary>
        public bool LayoutOutsideCell { get; set; }
    }
}
