/*
 * Wraps image data as a drawing shape. SaveToPng encodes any System.Drawing image into a new
 * in-memory PNG stream and reports the matching format. That format and stream match the first two
 * parameters FromMemoryStream accepts.
 */
using System.IO;
using System.Drawing;
using System.Runtime.CompilerServices;
using External.Drawing;

namespace External.Rendering.DocumentObjectModel.Shapes
{
  /// <summary>
  /// Represents a shape that display an image.
  /// </summary>
  internal sealed class Image : Shape
  {
    internal XImage XImage
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
get { return null; }
      [MethodImpl(MethodImplOptions.NoInlining)]
set { }
    }
    private XImage xImage;

    /// <summary>
    /// Saves the specified image as PNG.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
static void SaveToPng(System.Drawing.Image image, out MemoryStream stream, out ImageFormat pictureFormat)
    {
      stream = new MemoryStream();
      // Save leaves the stream positioned at its end, so a reader must rewind it before reading
      // the PNG bytes.
      image.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
      // This is the format type this code uses, not the System.Drawing.Imaging type passed to Save
      // above.
      pictureFormat = ImageFormat.Png;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
public static Image FromMemoryStream(ImageFormat pictureFormat, MemoryStream stream, double metafileScaleFactor)
    {
      return null;
    }
  }
}
