using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Drawing {
  /// <summary>
  /// Represents a shape in the drawing module of a document.<br />
  /// This object is like <see cref="Picture"/> used to show a specific graphic, but describes shapes and therefore, more than one savable way.
  /// </summary>
  public partial class Shape: DrawingElement, IFillableElement, IOutlineableElement {
    /// <summary>
    /// The basic type to be used to show the shape's outline.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private ShapeType shapeType;

    /// <summary>
    /// <i>Default is <c>null</c>, will use the default brush for shape.</i><br />
    /// Specifies parameter data used to determine how the shape's path is displayed.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private Brush fill;

    /// <summary>
    /// <i>Default is <c>null</c>, will use the default pen for shape.</i><br />
    /// Specifies parameter data used to determine how the shape's outline is displayed.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private Pen outline;

    /// <summary>
    /// Adjustment values of the shape.
    /// </summary>
    private IDictionary<String, Double> adjustValues;

    /// <summary>
    /// The basic type to be used to show the shape's outline.
    /// </summary>
    public ShapeType ShapeType {
      get {
        return shapeType;
      }
      internal set {
        ThrowIfReadOnlyApplied();
        // The check runs before the value is stored, so a rejected type leaves the old type in
        // place.
        VerifyShapeType( value );
        SetShapeTypeUnsafe( value );
      }
    }

    /// <summary>
    /// Adjustment values of the shape.
    /// </summary>
    public IDictionary<String, Double> AdjustValues {
      get {
        // Returns the stored dictionary itself, not a copy, and may return null.
        return adjustValues;
      }
      internal set {
        ThrowIfReadOnlyApplied();
        adjustValues = value;
      }
    }

    /// <summary>
    /// <i>Default is <c>null</c>, will use the default brush for shape.</i><br />
    /// Specifies parameter data used to determine how the shape's path is displayed.
    /// </summary>
    public Brush Fill {
      get {
        return fill;
      }
      internal set {
        ThrowIfReadOnlyApplied();
        fill = value;
      }
    }

    /// <summary>
    /// <i>Default is <c>null</c>, will use the default pen for shape.</i><br />
    /// Specifies parameter data used to determine how the shape's outline is displayed.
    /// </summary>
    public Pen Outline {
      get {
        return outline;
      }
      internal set {
        ThrowIfReadOnlyApplied();
        outline = value;
      }
    }

    /// <summary>
    /// Determines whether the path forming this shape form a closed figure by default.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal Boolean IsShapeClosed {
      get {
        // Only Line counts as open; every other type, including ones added later, is treated as
        // closed.
        return IsShapeTypeClosed( shapeType );
      }
    }

    /// <summary>
    /// The default value to be used by fill brush when the brush property is <c>null</c>.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    protected virtual Color DefaultFillColor {
      get {
        return ShapeFillInformation.DefaultForeColor;
      }
    }

    /// <summary>
    /// The default value to be used by outline pen when the brush property is <c>null</c>.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    protected virtual Double DefaultOutlineWidth {
      get {
        return ShapeLineInformation.DefaultWidth;
      }
    }

    /// <summary>
    /// The default value to be used by outline pen when the brush property is <c>null</c>.
    /// </summary>
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    protected virtual Color DefaultOutlineColor {
      get {
        return ShapeLineInformation.DefaultForeColor;
      }
    }

    /// <summary>
    /// Returns the type of this element.
    /// Specific to the type of element, there will be usually additional properties available that can be used to do something useful with this element.
    /// </summary>
    /// <value>
    /// An enum value corresponding to the type this object.
    /// </value>
    public override ElementType ElementType {
      get {
        return ElementType.Shape;
      }
    }

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    protected override String DebuggerDisplay {
      get {
        return ShapeType + ": " + base.DebuggerDisplay;
      }
    }

    /// <summary>
    /// Specifies whether a specific shape type (like rectangle) is closed.
    /// </summary>
    /// <param name="shapeType">Shape type to test.</param>
    /// <returns>A boolean value indicating whether the specified shape type is closed.</returns>
    protected static Boolean IsShapeTypeClosed(ShapeType shapeType) {
      return shapeType != ShapeType.Line;
    }

    /// <summary>
    /// Derived types may override this to accept or reject other types; the base rejects only
    /// Polyline.
    /// </summary>
    protected virtual void VerifyShapeType(ShapeType value) {
      if ( value == ShapeType.Polyline ) {
        throw new ArgumentException( "Shapes can not be of the type Polyline." );
      }
    }

    /// <summary>
    /// Skips VerifyShapeType, so internal callers can store types the public setter would reject;
    /// the read-only check still runs.
    /// </summary>
    internal void SetShapeTypeUnsafe(ShapeType value) {
      ThrowIfReadOnlyApplied();
      shapeType = value;
    }

    internal override Element CreateCloneInstance(DocumentModel destinationDocument) {
      // The instance is created for the destination document, so a clone can belong to a different
      // document than its source.
      return new Shape( destinationDocument );
    }

    internal override void Accept(IElementVisitor visitor) {
      visitor.Visit( this );
    }

    /// <summary>
    /// Creates a clone of this object.
    /// </summary>
    /// <param name="cloneDescendants">
    /// Whether descendant elements should also be cloned.
    /// </param>
    /// <returns>
    /// A clone of this object.
    /// </returns>
    public Shape Clone(Boolean cloneDescendants) {
      // The import behind Element.Clone copies the type, fill, outline (deep) and adjust values.
      return (Shape)base.Clone( cloneDescendants );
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
        // The fill falls back to the shape fill colour; derived shapes can override
        // DefaultFillColor.
        return DefaultFillColor;
      }
    }

    #endregion
    #region ::  IOutlineableElement  ::

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    Pen IOutlineableElement.Outline {
      set {
        Outline = value;
      }
    }

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    Double IOutlineableElement.DefaultWidth {
      get {
        // Lets derived shapes supply their own default outline width through DefaultOutlineWidth.
        return DefaultOutlineWidth;
      }
    }

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    Color IOutlineableElement.DefaultColor {
      get {
        return DefaultOutlineColor;
      }
    }

    #endregion
  }
}
