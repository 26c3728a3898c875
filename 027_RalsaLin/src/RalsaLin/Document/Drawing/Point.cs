using System;

namespace RalsaLin.Document.Drawing {
  /// <summary>
  /// Represents an immutable pair of x- and y-coordinates.
  /// </summary>
  internal struct Point: IEquatable<Point> {
    private Double x;

    private Double y;

    /// <summary>
    /// The x-coordinate of this point.
    /// </summary>
    public Double X {
      get {
        return x;
      }
      private set {
        x = value;
      }
    }

    /// <summary>
    /// The y-coordinate of this point.
    /// </summary>
    public Double Y {
      get {
        return y;
      }
      private set {
        y = value;
      }
    }

    /// <summary>
    /// The point is immutable, so SetX and SetY return new instances instead of changing this one.
    /// </summary>
    public Point(Double x, Double y) {
      this.x = x;
      this.y = y;
    }

    /// <summary>
    /// Creates a copy of this point with another x-coordinate.
    /// </summary>
    internal Point SetX(Double value) {
      return new Point( value, y );
    }

    /// <summary>
    /// Creates a copy of this point with another y-coordinate.
    /// </summary>
    internal Point SetY(Double value) {
      return new Point( x, value );
    }

    /// <summary>
    /// Both coordinates are converted from the given unit to points, so X and Y are always stored
    /// in points.
    /// </summary>
    public Point(Double x, Double y, LengthUnit unit)
      : this( LengthUnitConverter.Convert( x, unit, LengthUnit.Point ), LengthUnitConverter.Convert( y, unit, LengthUnit.Point ) ) {
    }

    public Boolean Equals(Point other) {
      // Double.Equals treats NaN as equal to NaN, so two NaN points compare equal and hash alike.
      return x.Equals( other.x ) && y.Equals( other.y );
    }

    public override Boolean Equals(Object obj) {
      return obj is Point && Equals( (Point)obj );
    }

    public override Int32 GetHashCode() {
      // Multiplying by 397 can overflow; unchecked lets it wrap instead of throwing.
      unchecked {
        return ( x.GetHashCode() * 397 ) ^ y.GetHashCode();
      }
    }

    /// <summary>Returns a <see cref="String"/> that represents this instance.</summary>
    /// <returns>A <see cref="String"/> that represents this instance.</returns>
    public override String ToString() {
      return "(" + x + "; " + y + ")";
    }

    public static Boolean operator ==(Point first, Point second) {
      return first.Equals( second );
    }

    public static Boolean operator !=(Point first, Point second) {
      return !first.Equals( second );
    }
  }
}
