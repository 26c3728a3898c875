using System.Diagnostics;

namespace RalsaLin.Document.Drawing {
  /// <summary>
  /// Provides a simple monochromatic brush, with the specified color.<br />
  /// This object cannot be created nor modified once assigned to an element.
  /// </summary>
  /// <seealso cref="Pen"/>
  public sealed class SolidColorBrush: Brush {
    /// <summary>
    /// The <see cref="Color"/> of this brush. The default value is <see cref="Color.Empty"/> (no colour, fully transparent).
    /// </summary>
    private Color color = Color.Empty;

    public SolidColorBrush()
      : base( BrushType.SolidColor ) {
    }

    /// <summary>Gets or sets the <see cref="Color" /> of this <see cref="SolidColorBrush" />.</summary>
    /// <returns>The <see cref="Color" /> of this <see cref="SolidColorBrush" />.</returns>
    public Color Color {
      get {
        return color;
      }
      set {
        // Public setter, but it still throws once the read-only state is applied, so an attached
        // brush keeps its colour.
        this.ThrowIfReadOnlyApplied();
        color = value;
      }
    }

    /// <summary>
    /// A single <see cref="Color" /> used for detection of a color for incompatible implementations.
    /// </summary>
    /// <value>A single <see cref="Color" /> used for detection of a color.</value>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal override Color PrimaryColor {
      get {
        // A solid brush has one colour, so that colour is its primary colour.
        return Color;
      }
    }

    internal override Brush Clone() {
      // Only the colour is copied; the new brush has no read-only state.
      return new SolidColorBrush(){ color = color };
    }
  }
}
