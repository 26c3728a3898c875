using System.Diagnostics;

namespace RalsaLin.Office.Document.Drawing {
  /// <summary>
  /// Provides an abstract base class for objects that fill shapes.
  /// </summary>
  public abstract class Brush {
    /// <summary>
    /// A single <see cref="Color" /> used for detection of a color for incompatible implementations.
    /// </summary>
    /// <value>A single <see cref="Color" /> used for detection of a color.</value>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal abstract Color PrimaryColor {
      // Lets code read one colour from any brush, for example when Pen.ToString checks
      // transparency.
      get;
    }

    /// <summary>
    /// Implements the clone pattern for deriving brush classes.
    /// </summary>
    internal abstract Brush Clone();
  }
}
