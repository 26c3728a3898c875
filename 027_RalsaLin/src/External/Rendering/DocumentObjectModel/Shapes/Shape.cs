using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.Shapes.GeometryProviders;
using XPen = RalsaLin.Drawing.Pen;
using XBrush = RalsaLin.Drawing.Color;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// The base class for all shapes.
  /// </summary>
  internal class Shape : DrawingObject
  {
    /// <summary>
    /// The pen that strokes the shape's border. It is kept in the outline field.
    /// </summary>
    public XPen Outline
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
get
      {
        return this.outline;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { this.outline = value; }
    }
    private XPen outline;

    /// <summary>
    /// The brush that paints the shape's interior. It is kept in the fill field.
    /// </summary>
    public XBrush Fill
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
get
      {
        return this.fill;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { this.fill = value; }
    }
    private XBrush fill;

    /// <summary>
    /// This holds a factory rather than a built provider, so each call to CreateGeometryProvider
    /// can produce its own instance.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Func<GeometryProvider> geometryProviderCreator;

    [MethodImpl(MethodImplOptions.NoInlining)]
public GeometryProvider CreateGeometryProvider()
    {
      // Without a factory the shape is drawn as a plain rectangle.
      return this.geometryProviderCreator != null ? this.geometryProviderCreator() : new GeometryProvider();
    }

    /// <summary>
    /// This replaces the factory used by CreateGeometryProvider. It does not rebuild providers that
    /// were already created.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
public void SetGeometryProvider(Func<GeometryProvider> gpc)
    {
      this.geometryProviderCreator = gpc;
    }

    /// <summary>
    /// Gets or sets a value indicating whether the shape is a horizontal rule, stretched to the
    /// width of its area when it has no width of its own.
    /// </summary>
    public bool IsHorizontalRule { get; set; }
  }
}
