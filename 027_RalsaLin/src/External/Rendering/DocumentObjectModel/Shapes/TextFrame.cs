using System;
using System.Runtime.CompilerServices;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// Represents a container with document objects such as paragraphs or tables.
  /// </summary>
  internal sealed class TextFrame : Shape, IBlockParent, IDocumentElementsContainer
  {
    /// <summary>
    /// Gets or sets the container for the paragraphs that are in this text frame.
    /// </summary>
    public DocumentElements Elements
    {
      // The blocks placed inside the frame. The frame acts as their IBlockParent.
      [MethodImpl(MethodImplOptions.NoInlining)]
get { return this.elements; }
      [MethodImpl(MethodImplOptions.NoInlining)]
set
      {
        this.elements = value;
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
        return this.format;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { this.format = value; }
    }
    TextFrameFormat format;

    public TextFrame()
    {
      this.elements = new DocumentElements(this);
      this.format = new TextFrameFormat();
    }

    /// <summary>
    /// Called with the frame's height once it is formatted, to hand it back to the source
    /// document; null when nobody asks.
    /// </summary>
    public Action<double> HeightSetter { get; set; }

    /// <summary>
    /// Gets or sets a value indicating whether the frame only carries a floating table.
    /// </summary>
    public bool IsFloatingTableContainer { get; set; }
  }
}
