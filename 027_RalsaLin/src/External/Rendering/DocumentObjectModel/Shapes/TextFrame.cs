using System.Runtime.CompilerServices;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// Represents a container with document objects such as paragraphs or tables.
  /// </summary>
  internal sealed class TextFrame : Shape, IBlockParent
  {
    /// <summary>
    /// Gets or sets the container for the paragraphs that are in this text frame.
    /// </summary>
    public DocumentElements Elements
    {
      // The blocks placed inside the frame. The frame acts as their IBlockParent.
      [MethodImpl(MethodImplOptions.NoInlining)]
get { return null; }
      [MethodImpl(MethodImplOptions.NoInlining)]
set
      {
      }
    }
    DocumentElements elements;

    /// <summary>
    /// Gets or sets the formatting information of the text frame.
    /// </summary>
    public TextFrameFormat Format
    {
      // Alignment, direction, margins, wrapping and rotation options for the frame's content.
      [MethodImpl(MethodImplOptions.NoInlining)]
get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { }
    }
    TextFrameFormat format;
  }
}
