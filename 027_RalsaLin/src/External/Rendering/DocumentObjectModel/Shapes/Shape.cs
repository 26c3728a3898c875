using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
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
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { }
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
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { }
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
      return null;
    }

    /// <summary>
    /// This replaces the factory used by CreateGeometryProvider. It does not rebuild providers that
    /// were already created.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
public void SetGeometryProvider(Func<GeometryProvider> gpc)
    {
    }
  }
}
