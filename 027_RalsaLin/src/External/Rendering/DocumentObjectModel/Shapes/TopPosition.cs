/*
 * Holds a shape's vertical placement as a Unit offset or a ShapePosition. Implicit conversions
 * from ShapePosition, Unit and double pick the matching private constructor. Each constructor sets
 * one readonly field, while this() leaves the other at its default, so the value is fixed once
 * built.
 */
using System.Runtime.CompilerServices;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// Represents the top property of the Shape.
  /// </summary>
  internal struct TopPosition
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
public static implicit operator TopPosition(ShapePosition value) => new TopPosition(value);
    [MethodImpl(MethodImplOptions.NoInlining)]
public static implicit operator TopPosition(Unit val) => new TopPosition(val);
    /// <summary>
    /// For example, 12.5 is cast to Unit explicitly and stored as Position, with ShapePosition left
    /// at its default.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
public static implicit operator TopPosition(double value) => new TopPosition((Unit)value);

    [MethodImpl(MethodImplOptions.NoInlining)]
static bool IsValid(ShapePosition shapePosition) => true;

    [MethodImpl(MethodImplOptions.NoInlining)]
TopPosition(Unit value) : this() { this.position = value; }

    [MethodImpl(MethodImplOptions.NoInlining)]
TopPosition(ShapePosition value) : this() { this.shapePosition = value; }

    public Unit Position
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.position; }
    }
    readonly Unit position;

    public ShapePosition ShapePosition
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get { return this.shapePosition; }
    }
    readonly ShapePosition shapePosition;
  }
}
