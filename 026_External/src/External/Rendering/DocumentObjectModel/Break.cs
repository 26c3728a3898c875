namespace External.Rendering.DocumentObjectModel
{
  /// <summary>
  /// Represents a break.
  /// </summary>
  internal sealed class Break : DocumentObject
  {
    /// <summary>
    /// Initializes a new instance of the Break class.
    /// </summary>
    public Break(bool isPageBreak)
    {
      // Fixed at construction; the private setter keeps the break kind immutable afterwards.
      IsPageBreak = isPageBreak;
    }

    /// <summary>
    /// Gets a value indicating whether this break is a page break.
    /// </summary>
    public bool IsPageBreak
    {
      get { return isPageBreak; }
      private set { isPageBreak = value; }
    }
    bool isPageBreak;
  }
}
