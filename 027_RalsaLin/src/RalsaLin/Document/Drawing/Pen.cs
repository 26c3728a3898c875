using System;
using System.Diagnostics;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Drawing {
  /// <summary>
  /// Represents a pen that produces an outline and can be attached to a <see cref="IOutlineableElement"/>.<br />
  /// This object cannot be created nor modified once assigned to an element.
  /// </summary>
  /// <remarks>
  /// Most properties are needed to preserve the original XML only and are unlikely to change
  /// because they won't have any effect on how the graphic is displayed.<br />
  /// See remarks to <see cref="ShapeLineInformation"/> for more details.
  /// </remarks>
  /// <seealso cref="Brush"/>
  public sealed class Pen: IFillableElement {
    /// <summary>
    /// <i>Default is <c>null</c>, will use the default brush for pen.</i>
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private Brush fill;

    /// <summary>
    /// <i>Default is <c>null</c>, will use a width of 1 point.</i>
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private Double? width;

    /// <summary>
    /// <i>Default is <c>null</c>, will use <c>false</c>.</i><br />
    /// Whether to use round line joins instead of miter (both sharp).
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private Boolean? roundLineJoin;

    /// <summary>
    /// <i>Default is <c>null</c>.</i><br />
    /// Determines the <see cref="IOutlineableElement"/> to which this pen was attached.
    /// </summary>
    /// <value>
    /// The <see cref="IOutlineableElement"/> to which this pen was attached or
    /// <c>null</c> when this pen is not attached to any element.
    /// </value>
    private IOutlineableElement parent;

    /// <summary>
    /// <i>Default is <c>null</c>.</i><br />
    /// An object that serves as a placeholder for custom user information.
    /// </summary>
    /// <value>
    /// An object that serves as a placeholder for custom user information.
    /// </value>
    private Object tag;

    /// <summary>
    /// <i>Default is <c>null</c>.</i><br />
    /// Determines the <see cref="IOutlineableElement"/> to which this pen was attached.
    /// </summary>
    /// <value>
    /// The <see cref="IOutlineableElement"/> to which this pen was attached or
    /// <c>null</c> when this pen is not attached to any element.
    /// </value>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal IOutlineableElement Parent {
      get {
        return parent;
      }
      set {
        parent = value;
      }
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

    internal Pen() {
      fill = null;
    }

    /// <summary>
    /// <i>Default is <c>null</c>, will use the default brush for pen.</i>
    /// </summary>
    public Brush Fill {
      // Returns null when no brush is set; the default pen brush is not filled in here.
      get {
        return fill;
      }
      // Only internal code can assign the brush, and never after the read-only state is applied,
      // which is why a pen cannot be changed once attached.
      internal set {
        this.ThrowIfReadOnlyApplied();
        fill = value;
      }
    }

    /// <summary>
    /// <i>Default is <c>null</c>, will use a width of 1 point.</i>
    /// </summary>
    public Double Width {
      get {
        // A null backing field reads as the default width, so the getter never shows whether a
        // width was set explicitly.
        return width ?? ShapeLineInformation.DefaultWidth;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        // A width outside 0 to Double.MaxValue is refused; the default width is stored as unset.
        if ( Double.IsNaN( value ) || value < 0 || value > Double.MaxValue )
          throw new ArgumentOutOfRangeException( nameof( value ), value, "Width must be between 0 and " + Double.MaxValue + "." );
        width = value == ShapeLineInformation.DefaultWidth ? (Double?)null : value;
      }
    }

    /// <summary>
    /// <i>Default is <c>null</c>, will use <c>false</c>.</i><br />
    /// Whether to use round line joins instead of miter (both sharp).
    /// </summary>
    internal Boolean RoundLineJoin {
      get {
        // Null and false both read as false, so the getter returns a plain Boolean.
        return roundLineJoin == true;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        // Only true is stored; any other result is kept as null, so a false value leaves the field
        // unset and matches a fresh pen.
        roundLineJoin = value != ShapeLineInformation.RoundLineJoin && value ? (Boolean?)true : null;
      }
    }

    /// <summary>
    /// <i>Default is <see cref="PenCompoundType.Single"/>.</i><br />
    /// The number and widths of the lines the outline is drawn with.
    /// </summary>
    internal PenCompoundType CompoundType {
      get {
        return compoundType;
      }
      set {
        this.ThrowIfReadOnlyApplied();
        compoundType = value;
      }
    }

    private PenCompoundType compoundType = PenCompoundType.Single;

    /// <summary>
    /// Determines whether at least a single property of this pen uses a value other than the default.
    /// </summary>
    /// <value>
    /// <c>true</c> when all properties use the default value, <c>false</c> when at least one property uses a value other than the default.
    /// </value>
    internal Boolean IsDefault {
      get {
        // Checks the backing fields rather than Width, so a width set equal to the default still
        // counts as non-default.
        if ( RoundLineJoin != ShapeLineInformation.RoundLineJoin || width != null || this.fill != null || compoundType != PenCompoundType.Single ) return false;
        return true;
      }
    }

    /// <summary>
    /// Creates a deep copy of this instance, but does not set it's <see cref="Parent"/> property.
    /// </summary>
    /// <returns>
    /// A deep copy of this instance.
    /// </returns>
    internal Pen Clone() {
      // Parent and Tag are not copied, so the clone starts detached and without user data.
      var clone = new Pen();
      clone.width         = width;
      clone.roundLineJoin = roundLineJoin;
      clone.compoundType  = compoundType;
      // The fresh clone has no read-only state yet, so the setter's check passes; the brush is
      // cloned, not shared.
      if ( fill != null ) clone.Fill = fill.Clone();
      return clone;
    }

    /// <summary>Returns a <see cref="String"/> that represents this instance.</summary>
    /// <returns>A <see cref="String"/> that represents this instance.</returns>
    public override String ToString() {
      var result = Width.ToString();
      // A missing brush and a transparent brush both skip the marker. Example: width 2 with an
      // opaque fill and round joins gives "2:FILLED:ROUND".
      if ( fill != null && fill.PrimaryColor.A != 0 ) result += ":FILLED";
      if ( RoundLineJoin != ShapeLineInformation.RoundLineJoin ) result += ":ROUND";
      return result;
    }

    #region ::  IFillableElement  ::

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    Brush IFillableElement.Fill {
      set {
        Fill = value;
      }
    }

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    Color IFillableElement.DefaultColor {
      get {
        // A pen's brush falls back to the line colour, not the shape fill colour.
        return ShapeLineInformation.DefaultForeColor;
      }
    }

    #endregion
  }
}
