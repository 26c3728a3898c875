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
      get { return this.rotation; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.rotation = value; }
    }
    double rotation;

    /// <summary>
    /// Gets or sets the FlipHorizontal property.
    /// </summary>
    public bool FlipHorizontal
    {
      // This mirrors the shape across its vertical axis.
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.flipHorizontal; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.flipHorizontal = value; }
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
      get { return this.flipVertical; }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set { this.flipVertical = value; }
    }
    bool flipVertical;

    /// <summary>
    /// This gives a readable summary of rotation and flips for debugging.
    /// </summary>
    /// <summary>
    /// The drawing object the transform belongs to.
    /// </summary>
    internal DrawingObject parent;

    [MethodImpl(MethodImplOptions.NoInlining)]
public override string ToString() { return string.Format(System.Globalization.CultureInfo.InvariantCulture, "Rotation={0}, FlipHorizontal={1}, FlipVertical={2}", rotation, flipHorizontal, flipVertical); }
  }
}
