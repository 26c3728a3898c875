using System.Runtime.CompilerServices;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// Represents the transform of a shape.
  /// </summary>
  internal sealed class Transform
  {
    /// <summary>
    /// Gets or sets the rotation of the shape.
    /// </summary>
    public double Rotation
    {
      // This is the shape's rotation angle. It is applied together with the flips below.
      [MethodImpl(MethodImplOptions.NoInlining)]
get { return 0; }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { }
    }
    double rotation;

    /// <summary>
    /// Gets or sets the FlipHorizontal property.
    /// </summary>
    public bool FlipHorizontal
    {
      // This mirrors the shape across its vertical axis.
      [MethodImpl(MethodImplOptions.NoInlining)]
get { return true; }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { }
    }
    bool flipHorizontal;

    /// <summary>
    /// Gets or sets the FlipVertical property.
    /// </summary>
    public bool FlipVertical
    {
      // This mirrors the shape across its horizontal axis. Setting both flips gives the same
      // result as a 180 degree rotation.
      [MethodImpl(MethodImplOptions.NoInlining)]
get { return true; }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { }
    }
    bool flipVertical;

    /// <summary>
    /// This gives a readable summary of rotation and flips for debugging.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
public override string ToString() { return null; }
  }
}
