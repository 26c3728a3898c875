using System;
using System.Diagnostics;

namespace RalsaLin.Office.Document.Drawing {
  /// <summary>
  /// Describes a textbox format, which is a set of properties that describe how the text is arranged inside a shape's textbox area.<br />
  /// This object cannot be created nor modified once assigned to an element.
  /// </summary>
  /// <remarks>
  /// Most properties are needed to preserve the original XML only and are unlikely to change
  /// because they won't have any effect on how the graphic is displayed.
  /// </remarks>
  public sealed class TextBoxFormat {
    /// <summary>
    /// Gets the default internal margin.
    /// </summary>
    /// <value>
    /// A chart length value describing the default internal margin of a text box.
    /// </value>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal static readonly Padding DefaultInternalMargin = new Padding(0.25, 0.13, LengthUnit.Centimeter);

    /// <summary>
    /// <i>Default is 0.25 cm in the left and right sides and 0.13 cm in the top and bottom sides.</i><br />
    /// Padding between shape bounding box and internal text contents.
    /// </summary>
    private Padding internalMargin;

    /// <summary>
    /// <i>Default is <c>true</c>.</i><br />
    /// Specifies if the text is wrapped in the shape.
    /// When text doesn't fit in the shape boundaries, the overflowed chars across the shape boundaries, unless <see cref="ResizeShapeToFitText"/> has been set to <c>true</c>.
    /// </summary>
    private Boolean wrap;

    /// <summary>
    /// <i>Default is <c>0</c>.</i><br />
    /// Specifies the ratio of rotation of the shape's textbox.
    /// The rotation value describes the rotation in degrees from zero degrees, clockwise. Therefore, a value of 90° rotates the shape's textbox 90 degrees clockwise.
    /// </summary>
    private Double rotation;

    /// <summary>
    /// <i>Default is <see cref="VerticalAlignment.Top"/>.</i><br />
    /// Specifies the vertical alignment of the text in the shape's textbox.
    /// </summary>
    private VerticalAlignment verticalAlignment;

    /// <summary>
    /// <i>Default is <c>false</c>.</i><br />
    /// Specifies that the containing shape expand itself to fit the size of the text.
    /// </summary>
    private Boolean resizeShapeToFitText;

    /// <summary>
    /// <i>Default is <c>false</c>.</i><br />
    /// Specifies that the containing textbox'ed shape shouldn't rotate itself with the text.
    /// </summary>
    private Boolean doNotRotateText;

    /// <summary>
    /// <i>Default is <c>null</c>.</i><br />
    /// An object that serves as a placeholder for custom user information.
    /// </summary>
    /// <value>
    /// An object that serves as a placeholder for custom user information.
    /// </value>
    private Object tag;

    /// <summary>
    /// <i>Default is 0.25 cm in the left and right sides and 0.13 cm in the top and bottom sides.</i><br />
    /// Padding between shape bounding box and internal text contents.
    /// </summary>
    public Padding InternalMargin {
      get {
        return internalMargin;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        internalMargin = value;
      }
    }

    /// <summary>
    /// <i>Default is <c>true</c>.</i><br />
    /// Specifies if the text is wrapped in the shape.
    /// When text doesn't fit in the shape boundaries, the overflowed chars across the shape boundaries, unless <see cref="ResizeShapeToFitText"/> has been set to <c>true</c>.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal Boolean Wrap {
      get {
        return wrap;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        wrap = value;
      }
    }

    /// <summary>
    /// <i>Default is <c>0</c>.</i><br />
    /// Specifies the ratio of rotation of the shape's textbox.
    /// The rotation value describes the rotation in degrees from zero degrees, clockwise. Therefore, a value of 90° rotates the shape's textbox 90 degrees clockwise.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal Double Rotation {
      get {
        return rotation;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        rotation = value;
      }
    }

    /// <summary>
    /// <i>Default is <see cref="VerticalAlignment.Top"/>.</i><br />
    /// Specifies the vertical alignment of the text in the shape's textbox.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal VerticalAlignment VerticalAlignment {
      get {
        return verticalAlignment;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        verticalAlignment = value;
      }
    }

    /// <summary>
    /// <i>Default is <c>false</c>.</i><br />
    /// Specifies that the containing shape expand itself to fit the size of the text.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal Boolean ResizeShapeToFitText {
      get {
        return resizeShapeToFitText;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        resizeShapeToFitText = value;
      }
    }

    /// <summary>
    /// <i>Default is <c>false</c>.</i><br />
    /// Specifies that the containing textbox'ed shape shouldn't rotate itself with the text.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal Boolean DoNotRotateText {
      get {
        return doNotRotateText;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        doNotRotateText = value;
      }
    }

    /// <summary>
    /// <i>Default is <c>null</c>.</i><br />
    /// An object that serves as a placeholder for custom user information.
    /// </summary>
    /// <value>
    /// An object that serves as a placeholder for custom user information.
    /// </value>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal Object Tag {
      get {
        return tag;
      }
      set {
        tag = value;
      }
    }

    internal TextBoxFormat() {
      // Starts from the shared static default, so IsDefaultInternalMargin is true for a new
      // instance.
      internalMargin       = DefaultInternalMargin;
      wrap                 = true;
      rotation             = 0;
      verticalAlignment    = VerticalAlignment.Top;
      resizeShapeToFitText = false;
      doNotRotateText      = false;
    }

    /// <summary>
    /// Determines whether the actual <see cref="InternalMargin"/> is the default value of 0.25 cm in the left and right sides and 0.13 cm in the top and bottom sides.
    /// </summary>
    /// <value>
    /// <c>true</c> when the default value is to be used, <c>false</c> when a explicit padding value set.
    /// </value>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal Boolean IsDefaultInternalMargin {
      get {
        // Uses the static object.Equals, so the result depends on how Padding compares values, not
        // on whether the same instance is held.
        return Equals( internalMargin, DefaultInternalMargin );
      }
    }

    /// <summary>
    /// Creates a deep copy of this instance.
    /// </summary>
    /// <returns>
    /// A deep copy of this instance.
    /// </returns>
    internal TextBoxFormat Clone() {
      var clone = new TextBoxFormat();
      // The fresh instance is not read-only yet, so these setters pass their checks. Tag is not
      // copied.
      clone.InternalMargin       = InternalMargin;
      clone.Wrap                 = Wrap;
      clone.Rotation             = Rotation;
      clone.VerticalAlignment    = VerticalAlignment;
      clone.ResizeShapeToFitText = ResizeShapeToFitText;
      clone.DoNotRotateText      = DoNotRotateText;
      return clone;
    }

    /// <summary>Returns a <see cref="String"/> that represents this instance.</summary>
    /// <returns>A <see cref="String"/> that represents this instance.</returns>
    public override String ToString() {
      var result = String.Empty;
      // Each marker brings its own space or colon. Example: no wrap and rotation 45 gives ":NOWRAP
      // R45" before Surround is applied.
      if ( !IsDefaultInternalMargin ) result += " <" + internalMargin + ">";
      if ( !wrap ) result += ":NOWRAP";
      if ( resizeShapeToFitText ) result += ":FITTOSHAPE";
      if ( rotation != 0 ) result += " R" + rotation;
      if ( verticalAlignment != VerticalAlignment.Top ) result += " A" + verticalAlignment;
      return result.Surround( " " );
    }
  }
}
