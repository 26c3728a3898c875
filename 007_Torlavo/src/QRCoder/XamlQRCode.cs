/*
 * Renders the module matrix of a QR code as a WPF DrawingImage. The pixel and hex-string overloads
 * turn their inputs into a square Size and SolidColorBrush objects and pass them to the
 * Size-and-Brush overload. That overload traces each dark module as a filled, closed square inside
 * one StreamGeometry and paints it with the dark brush. It freezes the result and, when
 * drawQuietZones is true, places a light rectangle covering the view box beneath it.
 */
using System;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Media;
using System.Windows.Resources;

namespace QRCoder
{
  public class XamlQRCode : AbstractQRCode, IDisposable
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public XamlQRCode()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public XamlQRCode(QRCodeData data)
      : base(data)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public DrawingImage GetGraphic(int pixelsPerModule)
    {
      return this.GetGraphic(pixelsPerModule, "#000000", "#ffffff");
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public DrawingImage GetGraphic(int pixelsPerModule, bool drawQuietZones)
    {
      return this.GetGraphic(pixelsPerModule, "#000000", "#ffffff", drawQuietZones);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public DrawingImage GetGraphic(System.Windows.Size viewBox, bool drawQuietZones = true)
    {
        return this.GetGraphic(viewBox, new SolidColorBrush(Colors.Black), new SolidColorBrush(Colors.White), drawQuietZones);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public DrawingImage GetGraphic(int pixelsPerModule, string darkColorHex, string lightColorHex, bool drawQuietZones = true)
    {
        double size = this.qrCodeData.ModuleMatrix.Count * pixelsPerModule;
        // ConvertFromString returns an object, so its result is cast to Color before it is wrapped
        // in a brush.
        System.Windows.Media.Brush darkBrush = new SolidColorBrush((System.Windows.Media.Color)System.Windows.Media.ColorConverter.ConvertFromString(darkColorHex));
        System.Windows.Media.Brush lightBrush = new SolidColorBrush((System.Windows.Media.Color)System.Windows.Media.ColorConverter.ConvertFromString(lightColorHex));
        return this.GetGraphic(new System.Windows.Size(size, size), darkBrush, lightBrush, drawQuietZones);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public DrawingImage GetGraphic(System.Windows.Size viewBox, System.Windows.Media.Brush darkBrush, System.Windows.Media.Brush lightBrush, bool drawQuietZones = true)
    {
      int count = this.qrCodeData.ModuleMatrix.Count;
      StreamGeometry streamGeometry = new StreamGeometry();
      // Module size is the view box divided by the full module count, so 210 by 210 with 21
      // modules gives 10 by 10.
      double num1 = viewBox.Width / (double) count;
      double num2 = viewBox.Height / (double) count;
      // Disposing the context at the end of the using block commits the figures into
      // streamGeometry, so the geometry is drawn only after this block.
      using (StreamGeometryContext streamGeometryContext = streamGeometry.Open())
      {
        for (int index1 = count - 1; index1 >= 0; index1--)
        {
          for (int index2 = count - 1; index2 >= 0; index2--)
          {
            double x = (double) index1 * num1;
            double y = (double) index2 * num2;
            if (this.qrCodeData.ModuleMatrix[index2][index1])
            {
              // Each square starts at its top-right corner and runs through bottom-right,
              // bottom-left and top-left. The true flags mark the figure as filled and closed, so
              // the edge back to the start is implied.
              streamGeometryContext.BeginFigure(new System.Windows.Point(x + num1, y), true, true);
              streamGeometryContext.LineTo(new System.Windows.Point(x + num1, y + num2), true, true);
              streamGeometryContext.LineTo(new System.Windows.Point(x, y + num2), true, true);
              streamGeometryContext.LineTo(new System.Windows.Point(x, y), true, true);
            }
          }
        }
      }
      // No pen is passed, so squares are filled with darkBrush but not outlined. Freeze makes the
      // drawing read-only.
      GeometryDrawing geometryDrawing = new GeometryDrawing(darkBrush, null, streamGeometry);
      geometryDrawing.Freeze();
      DrawingGroup drawingGroup = new DrawingGroup();
      drawingGroup.Children.Add((Drawing) geometryDrawing);
      // This matrix is the identity, so rows keep their top-down order inside the view box.
      drawingGroup.Transform = new MatrixTransform(1.0, 0.0, 0.0, 1.0, 0.0, 0.0);
      drawingGroup.Freeze();
      // The light rectangle is listed first so it is drawn behind the module drawing.
      if (drawQuietZones)
        return new DrawingImage((Drawing) new DrawingGroup()
        {
          Children = {
            new GeometryDrawing(lightBrush, null, new RectangleGeometry(new System.Windows.Rect(0.0, 0.0, viewBox.Width, viewBox.Height))),
            (Drawing) drawingGroup
          }
        });
      return new DrawingImage((Drawing) drawingGroup);
    }
   }
}
