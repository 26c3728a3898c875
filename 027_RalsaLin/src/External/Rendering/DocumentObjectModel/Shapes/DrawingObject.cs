namespace External.Rendering.DocumentObjectModel.Shapes
{
    using WindowsMediaTransform = System.Windows.Media.Transform;

    using XSize = RalsaLin.Drawing.Size;

    /// <summary>
    /// Base class for the shape objects.
    /// </summary>
    internal abstract class DrawingObject : ParagraphElementLeaf
    {
        public override ParagraphRenderer.FormatResult Format(ParagraphRenderer renderer) => renderer.FormatDrawingObject(this);

        public override void Render(ParagraphRenderer renderer, RalsaLin.Drawing.DrawingContext drawingContext) => renderer.RenderDrawingObject(drawingContext, this);

        public override double MeasureWidth(ParagraphRenderer renderer) => renderer.MeasureDrawingObject(this);

        public override bool AppendWordPart(Hyphenation.Hyphenator hyphenator) => false;

        public override bool IsFloatingLeaf => IsFloating;

        /// <summary>
        /// Gets or sets the location of the drawing object.
        /// </summary>
        public DrawingObjectLocation Location
        {
            // Null means the object sits in line with text; see IsFloating.
            get { return this.location; }
            set { this.location = value; }
        }
        DrawingObjectLocation location;

        /// <summary>
        /// Determines if a shape is floating or in line with text.
        /// </summary>
        public bool IsFloating
        {
            // Floating is defined solely by whether a location is assigned, so clearing Location
            // makes the shape inline.
            get { return (this.location != null); }
        }

        /// <summary>
        /// Returns or sets the size of the drawing object.
        /// </summary>
        public XSize Size
        {
            get { return this.size; }
            set { this.size = value; }
        }
        XSize size;

        /// <summary>
        /// Returns or sets the transform.
        /// </summary>
        public Transform Transform
        {
            get { return this.transform; }
            set
            {
                // The assigned transform is re-parented to this drawing object; null removes the
                // transform.
                this.transform = value;
                if (this.transform != null)
                    this.transform.parent = this;
            }
        }
        Transform transform;

        /// <summary>
        /// Returns or sets clickable area links to another web pages or objects.
        /// </summary>
        public Hyperlink Hyperlink
        {
            get { return this.hyperlink; }
            set
            {
                // Assigning re-parents the hyperlink to this object; null leaves the shape with no
                // link.
                this.hyperlink = value;
                if (this.hyperlink != null)
                    this.hyperlink.parent = this;
            }
        }
        Hyperlink hyperlink;

        /// <summary>
        /// Gets or sets a value indicating whether the width follows the content instead of Size.
        /// </summary>
        public bool IsWidthAuto { get; set; }

        /// <summary>
        /// Gets or sets the element of the source document that the drawing was made from.
        /// </summary>
        public object Source { get; set; }
    }
}
