using System.Runtime.CompilerServices;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// Represents the formatting information for a text frame.
  /// </summary>
  internal sealed class TextFrameFormat
  {
    /// <summary>
    /// Gets or sets the VerticalAlignment of the TextFrame.
    /// </summary>
    public VerticalAlignment VerticalAlignment
    {
      // This positions the content within the frame's height when the text is shorter than the
      // frame.
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.verticalAlignment; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.verticalAlignment = value; }
    }
    VerticalAlignment verticalAlignment;

    /// <summary>
    /// Gets or sets the text direction of the TextFrame.
    /// </summary>
    public TextDirection TextDirection
    {
      // This sets the flow direction of the text inside the frame, for example to run it
      // vertically.
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.textDirection; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.textDirection = value; }
    }
    TextDirection textDirection;

    /// <summary>
    /// Gets or sets the distance from the shape margins to the text.
    /// </summary>
    public Padding InternalMargin
    {
      // This space is taken from the shape's bounds before the content is laid out. For a 100-wide
      // frame with 5 on each side, the text gets 90.
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.internalMargin; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.internalMargin = value; }
    }
    Padding internalMargin;

    /// <summary>
    /// Gets or sets wheter text will wrap in shape
    /// </summary>
    public bool WrapTextInShape
    {
      // When this is false, lines do not break at the shape's width.
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.wrapTextInShape; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.wrapTextInShape = value; }
    }
    bool wrapTextInShape;

    /// <summary>
    /// Gets or sets wheter shape will resize to fit text
    /// </summary>
    public bool ResizeShapeToFitText
    {
      // When this is true, the shape's size follows the laid-out text instead of a fixed size.
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.resizeShapeToFitText; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.resizeShapeToFitText = value; }
    }
    bool resizeShapeToFitText;

    /// <summary>
    /// Gets or sets wheter text in shape will rotate with shape
    /// </summary>
    public bool DoNotRotateText
    {
      // Despite the summary's wording, true means the text does not follow the shape's Transform
      // rotation.
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.doNotRotateText; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.doNotRotateText = value; }
    }
    bool doNotRotateText;

    /// <summary>
    /// Space kept between the frame and the text around it, or null for none.
    /// </summary>
    public Padding? ExternalMargin { get; set; }

    /// <summary>
    /// Space between the frame's text area and its content when rendered.
    /// </summary>
    public Padding Margin { get; set; }

    /// <summary>
    /// When this is true, the text is shrunk to fit the frame.
    /// </summary>
    public bool FitText { get; set; }

    /// <summary>
    /// When this is true, the frame's height shrinks to a text shorter than the frame.
    /// </summary>
    public bool FitTextHeight { get; set; }

    /// <summary>
    /// When this is true, text that does not fit is drawn past the frame's bottom.
    /// </summary>
    public bool AllowOverflow { get; set; }

    /// <summary>
    /// When this is true, the font size is searched so the text fills the frame's width (text
    /// paths).
    /// </summary>
    public bool PreciselyFitFontSize { get; set; }

    /// <summary>
    /// The number of text columns in the frame.
    /// </summary>
    public int ColumnNumber { get; set; } = 1;

    /// <summary>
    /// The space between the frame's text columns.
    /// </summary>
    public double ColumnSpacing { get; set; }
  }
}
