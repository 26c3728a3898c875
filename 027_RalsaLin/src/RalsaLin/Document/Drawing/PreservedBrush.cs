using System;

namespace RalsaLin.Document.Drawing {
  /// <summary>
  /// Represent a brush that might use an internal specification that can't be modified by the user.
  /// </summary>
  internal sealed partial class PreservedBrush: Brush {
    /// <summary>
    /// This is the only state the brush holds, and it is what Clone copies.
    /// </summary>
    private Object tag;

    internal PreservedBrush()
      : base( BrushType.Preserved ) {
    }

    /// <summary>
    /// <i>Default is <c>null</c>.</i><br />
    /// An object that serves as a placeholder for custom user information.
    /// </summary>
    /// <value>
    /// An object that serves as a placeholder for custom user information.
    /// </value>
    internal Object Tag {
      get {
        return tag;
      }
      set {
        tag = value;
      }
    }

    internal override Brush Clone() {
      // The tag reference is copied, not the object it points to, so both brushes share the same
      // tag object.
      var clone = new PreservedBrush();
      clone.tag = tag;
      return clone;
    }
  }
}
