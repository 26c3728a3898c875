/*
 * Holds a shape's horizontal placement as either a Unit offset or a ShapePosition. Each private
 * constructor fills one field and leaves the other at its default. The implicit conversions from
 * ShapePosition, Unit and double give outside code its way to build a value. Both fields are
 * readonly, so a value never changes after creation.
 */
using System.Runtime.CompilerServices;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// Represents the left property of the Shape.
  /// </summary>
  internal struct LeftPosition
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
static bool IsValid(ShapePosition shapePosition) => true;

    [MethodImpl(MethodImplOptions.NoInlining)]
LeftPosition(Unit value) : this() { this.position = value; }

    [MethodImpl(MethodImplOptions.NoInlining)]
LeftPosition(ShapePosition value) : this() { this.shapePosition = value; }

    public Unit Position
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.position; }
    }
    private readonly Unit position;

    public ShapePosition ShapePosition
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.shapePosition; }
    }
    private readonly ShapePosition shapePosition;

    [MethodImpl(MethodImplOptions.NoInlining)]
public static implicit operator LeftPosition(ShapePosition value) => new LeftPosition(value);
    [MethodImpl(MethodImplOptions.NoInlining)]
public static implicit operator LeftPosition(Unit value) => new LeftPosition(value);
    /// <summary>
    /// A double first goes through Unit's explicit conversion, then lands in Position with
    /// ShapePosition left at its default.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
public static implicit operator LeftPosition(double value) => new LeftPosition((Unit)value);
  }
}
