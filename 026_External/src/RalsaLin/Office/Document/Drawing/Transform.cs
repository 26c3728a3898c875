using System;

namespace RalsaLin.Office.Document.Drawing {
  /// <summary>
  /// Describes the rotation and flipping applied to a drawing element.
  /// </summary>
  internal sealed class Transform {
    /// <summary>
    /// Rotation in degrees, clockwise.
    /// </summary>
    private Double rotation;

    /// <summary>
    /// Whether the element is flipped horizontally.
    /// </summary>
    private Boolean flipHorizontal;

    /// <summary>
    /// Whether the element is flipped vertically.
    /// </summary>
    private Boolean flipVertical;

    /// <summary>
    /// Rotation in degrees, clockwise.
    /// </summary>
    public Double Rotation {
      get {
        return rotation;
      }
      set {
        rotation = value;
      }
    }

    /// <summary>
    /// Whether the element is flipped horizontally.
    /// </summary>
    public Boolean FlipHorizontal {
      get {
        return flipHorizontal;
      }
      set {
        flipHorizontal = value;
      }
    }

    /// <summary>
    /// Whether the element is flipped vertically.
    /// </summary>
    public Boolean FlipVertical {
      get {
        return flipVertical;
      }
      set {
        flipVertical = value;
      }
    }

    /// <summary>Returns a <see cref="String"/> that represents this instance.</summary>
    /// <returns>A <see cref="String"/> that represents this instance.</returns>
    public override String ToString() {
      // Rotation is stored without range checks. Example: 90 degrees with a horizontal flip gives
      // "R90:FLIPH".
      var result = "R" + rotation;
      if ( flipHorizontal ) result += ":FLIPH";
      if ( flipVertical ) result += ":FLIPV";
      return result;
    }

    public Transform() {
    }
  }
}
