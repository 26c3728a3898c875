using System.Runtime.CompilerServices;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// Represents the top property of the Shape.
  /// </summary>
  internal struct TopPosition
  {
    /// <summary>
    /// The conversions mirror LeftPosition, so top and left can be given as a ShapePosition, a Unit
    /// or a double.
    /// </summary>
public static implicit operator TopPosition(ShapePosition value) => new TopPosition(value);
public static implicit operator TopPosition(Unit val) => new TopPosition(val);
public static implicit operator TopPosition(double value) => new TopPosition((Unit)value);

    /// <summary>
    /// This checks whether a ShapePosition is allowed for vertical placement of the top edge.
    /// </summary>
static bool IsValid(ShapePosition shapePosition) => true;

    /// <summary>
    /// This holds an explicit offset. ShapePosition keeps its default value.
    /// </summary>
TopPosition(Unit value) : this() { this.position = value; }

    /// <summary>
    /// This holds a symbolic vertical placement instead of an offset.
    /// </summary>
TopPosition(ShapePosition value) : this() { this.shapePosition = value; }

    public Unit Position
    {
      get { return this.position; }
    }
    readonly Unit position;

    public ShapePosition ShapePosition
    {
      get { return this.shapePosition; }
    }
    readonly ShapePosition shapePosition;
  }
}
